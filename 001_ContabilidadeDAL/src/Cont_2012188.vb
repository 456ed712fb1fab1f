' This update step rewrites a fixed set of economic classification entries through the inherited
' Update_ClassifEconomica. It then re-applies three date reversals recorded in D_LOG. Each
' VerificaEstornoEncargos method reads log rows of one TipoLOG for a fixed economic year and
' splits them into charge keys. It sets one M_Encargo date column to a fixed date for each key,
' then writes a new log row whose TipoLOG adds " V2" and lists the keys it touched. The three
' methods share no state and differ only in the log type read and the column set; _LogVersao tags
' every classification call and the new log rows.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports Rows = MilaLia.Core.Extensions.Data.DataRows
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012188
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Passed to every Update_ClassifEconomica call and written as CreatedBy and ModifiedBy of each
    ''' new log row.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.188"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' The fourth argument joins the first three with dots, e.g. "02", "01", "08A" gives
        ' "02.01.08A"; the fifth is the letter of the third plus "0".
        Update_ClassifEconomica("02", "01", "08A", "02.01.08A", "A0", "00", _LogVersao)
        Update_ClassifEconomica("02", "01", "08B", "02.01.08B", "B0", "00", _LogVersao)

        Update_ClassifEconomica("07", "01", "09A", "07.01.09A", "A0", "00", _LogVersao)
        Update_ClassifEconomica("07", "01", "09B", "07.01.09B", "B0", "00", _LogVersao)

        Update_ClassifEconomica("07", "01", "10A", "07.01.10A", "A0", "00", _LogVersao)
        Update_ClassifEconomica("07", "01", "10B", "07.01.10B", "B0", "00", _LogVersao)

        Update_ClassifEconomica("07", "01", "10D", "07.01.10D", "D0", "00", _LogVersao)
        ' 10E is the only code called twice, differing only in the last argument, A0 and then B0.
        Update_ClassifEconomica("07", "01", "10E", "07.01.10E", "E0", "A0", _LogVersao)
        Update_ClassifEconomica("07", "01", "10E", "07.01.10E", "E0", "B0", _LogVersao)

        Update_ClassifEconomica("07", "01", "10F", "07.01.10F", "F0", "00", _LogVersao)

        Update_ClassifEconomica("07", "01", "10G", "07.01.10G", "G0", "00", _LogVersao)

        Update_ClassifEconomica("07", "01", "10R", "07.01.10R", "R0", "00", _LogVersao)
        Update_ClassifEconomica("07", "01", "10I", "07.01.10I", "I0", "00", _LogVersao)

        ' The three reversals run after all classification calls and each works on its own log
        ' type and column.
        VerificaEstornoEncargos_DataCompromisso()
        VerificaEstornoEncargos_DataRDF()
        VerificaEstornoEncargos_DataRequisicao()

    End Sub

    Private Sub VerificaEstornoEncargos_DataCompromisso()
        Dim ListaEncargos As New List(Of String)

        ' Only rows of this exact TipoLOG are read; the V2 rows written below have a different
        ' TipoLOG, so a later run never reads its own output.
        Dim strSQL As String = "select RegistoLOG from D_LOG where (TipoLOG='ESTORNO COMPROMISSOS DATA COMPROMISSO') and (AnoEconomico=2016)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        For Each RowLOG As DataRow In dt.Rows
            Dim StrRegistoLOG As String = Rows.Try(Of String)(RowLOG, "RegistoLOG", "")
            ' RegistoLOG holds entries separated by '#' whose first ';' field is the charge key,
            ' e.g. "12;a#15;b" yields keys 12 and 15.
            Dim Dados As String() = Split(StrRegistoLOG, "#")

            For Each strDadosEncargo In Dados
                Dim DadosEncargo As String() = Split(strDadosEncargo, ";")
                ' The first field is converted implicitly to Int32, so every entry must start with
                ' a number.
                Dim PK_Encargo As Int32 = DadosEncargo(0)

                'Actualizar sem Afetar campo ModifiedOn
                strSQL = "UPDATE M_Encargo SET DataCompromisso = '" & New Date(2016, 12, 30).ToSqlDate & "' WHERE (PK_Encargo = " & PK_Encargo & ") "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

                ' Each touched key is recorded as key, ';' and a date text, the same '#' and ';'
                ' layout the loop above parses.
                ListaEncargos.Add(PK_Encargo & ";31-12-2016")
            Next
        Next

        'Criar Log
        If ListaEncargos.Count > 0 Then
            strSQL = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            ' The log row is inserted only if at least one key was touched; Mid keeps at most the
            ' first 500 characters of the joined list, e.g. 120 entries of 8 characters plus
            ' separators keep only about the first 55.
            strSQL &= "VALUES (2016, 'ESTORNO COMPROMISSOS DATA COMPROMISSO V2','" & Mid(String.Join("#", ListaEncargos), 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        End If

    End Sub
    ''' <summary>
    ''' Same steps as the DataCompromisso reversal, but it reads the DATA RDF log type and sets
    ''' DataRDF.
    ''' </summary>
    Private Sub VerificaEstornoEncargos_DataRDF()
        Dim ListaEncargos As New List(Of String)

        Dim strSQL As String = "select RegistoLOG from D_LOG where (TipoLOG='ESTORNO COMPROMISSOS DATA RDF') and (AnoEconomico=2016)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        For Each RowLOG As DataRow In dt.Rows
            Dim StrRegistoLOG As String = Rows.Try(Of String)(RowLOG, "RegistoLOG", "")
            Dim Dados As String() = Split(StrRegistoLOG, "#")

            For Each strDadosEncargo In Dados
                Dim DadosEncargo As String() = Split(strDadosEncargo, ";")
                Dim PK_Encargo As Int32 = DadosEncargo(0)

                strSQL = "UPDATE M_Encargo SET DataRDF = '" & New Date(2016, 12, 30).ToSqlDate & "' WHERE (PK_Encargo = " & PK_Encargo & ") "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

                ListaEncargos.Add(PK_Encargo & ";31-12-2016")
            Next
        Next

        'Criar Log
        If ListaEncargos.Count > 0 Then
            strSQL = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            strSQL &= "VALUES (2016, 'ESTORNO COMPROMISSOS DATA RDF V2','" & Mid(String.Join("#", ListaEncargos), 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        End If

    End Sub
    ''' <summary>
    ''' Same steps again, but for the DATA REQUISICAO log type and the DataRequisicao column.
    ''' </summary>
    Private Sub VerificaEstornoEncargos_DataRequisicao()
        Dim ListaEncargos As New List(Of String)

        Dim strSQL As String = "select RegistoLOG from D_LOG where (TipoLOG='ESTORNO COMPROMISSOS DATA REQUISICAO') and (AnoEconomico=2016)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        For Each RowLOG As DataRow In dt.Rows
            Dim StrRegistoLOG As String = Rows.Try(Of String)(RowLOG, "RegistoLOG", "")
            Dim Dados As String() = Split(StrRegistoLOG, "#")

            For Each strDadosEncargo In Dados
                Dim DadosEncargo As String() = Split(strDadosEncargo, ";")
                Dim PK_Encargo As Int32 = DadosEncargo(0)

                strSQL = "UPDATE M_Encargo SET DataRequisicao = '" & New Date(2016, 12, 30).ToSqlDate & "' WHERE (PK_Encargo = " & PK_Encargo & ") "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

                ListaEncargos.Add(PK_Encargo & ";31-12-2016")
            Next
        Next

        'Criar Log
        If ListaEncargos.Count > 0 Then
            strSQL = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            strSQL &= "VALUES (2016, 'ESTORNO COMPROMISSOS DATA REQUISICAO V2','" & Mid(String.Join("#", ListaEncargos), 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.188"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 01, 05, 12, 25, 00)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' pkEscola is handed to the inherited MotherRun; ChildRun never reads it.
        MotherRun(pkEscola)
    End Sub

End Class
