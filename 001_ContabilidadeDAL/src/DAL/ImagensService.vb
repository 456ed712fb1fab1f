' Reads, stores and clears the two report logos (school and ministry) kept in one
' LogotiposRelatoriosContabilidade record per school, and looks up the file names of charge
' documents. Each logo method builds that record from the FK_Escola value, then reads or changes
' its logo columns. Logos can come back in three forms: as images converted by UtilService, as raw
' bytes, or as a data reader with Content and ContentType columns. GetFicheirosDocumentosEncargos
' builds its SQL as text, runs it on the Imagens connection and maps each charge id to one file
' name.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALIMAGENS
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Namespace DAL
    ''' <summary>
    ''' Classe de Métodos para carregar imagens 
    ''' </summary>
    Public Class ImagensService

        ''' <summary>
        ''' Starts from a DTO with both logos Nothing and the right-side flag False. Each logo is
        ''' converted and set only when its column is not DBNull, so a school with no stored logo
        ''' gets Nothing for that logo.
        ''' </summary>
        Public Function DaLogotiposRelatorios(IDEscola As Integer) As DTOLogotiposRelatorios
            Dim logos As New DTOLogotiposRelatorios(Nothing, Nothing, False, Nothing)

            Dim svcUtils As New UtilService
            Dim logotiposRelContab As New LogotiposRelatoriosContabilidade(LogotiposRelatoriosContabilidade.Columns.FK_Escola, IDEscola)
            If (logotiposRelContab.LogotipoEscola IsNot DBNull.Value) Then logos.Logotipo_Escola = svcUtils.ConvertByteArrayToImage(logotiposRelContab.LogotipoEscola)
            If (logotiposRelContab.LogotipoMinisterio IsNot DBNull.Value) Then logos.Logotipo_ME = svcUtils.ConvertByteArrayToImage(logotiposRelContab.LogotipoMinisterio)
            ' The right-side flag is copied only when the nullable column holds a value; otherwise
            ' it stays False.
            If logotiposRelContab.LogotipoEscolaDireitaHasValue Then logos.LogotipoEscola_Direita = logotiposRelContab.LogotipoEscolaDireita
            Return logos
        End Function

        ''' <summary>
        ''' Follows the same rules as DaLogotiposRelatorios but returns the stored bytes without
        ''' converting them to images.
        ''' </summary>
        Public Function DaLogotiposRelatoriosByte(IDEscola As Integer) As DTOLogotiposRelatoriosByte
            Dim logos As New DTOLogotiposRelatoriosByte(Nothing, Nothing, False, Nothing)
            Dim logotiposRelContab As New LogotiposRelatoriosContabilidade(LogotiposRelatoriosContabilidade.Columns.FK_Escola, IDEscola)
            If (logotiposRelContab.LogotipoEscola IsNot DBNull.Value) Then logos.Logotipo_Escola = logotiposRelContab.LogotipoEscola
            If (logotiposRelContab.LogotipoMinisterio IsNot DBNull.Value) Then logos.Logotipo_ME = logotiposRelContab.LogotipoMinisterio
            If logotiposRelContab.LogotipoEscolaDireitaHasValue Then logos.LogotipoEscola_Direita = logotiposRelContab.LogotipoEscolaDireita

            Return logos
        End Function

        Public Sub SaveLogotipo(IDEscola As Integer, TipoImagem As Integer, Imagem() As Byte, LogUtilizadorIP As String)
            Dim logotiposRelContab As New LogotiposRelatoriosContabilidade(LogotiposRelatoriosContabilidade.Columns.FK_Escola, IDEscola)
            ' Setting the key is needed when the school has no row yet, so that Save inserts the
            ' new row with the right FK_Escola.
            logotiposRelContab.FK_Escola = IDEscola

            ' 1 sets the school logo and 2 sets the ministry logo. Any other value changes neither
            ' logo, but the row is still saved.
            Select Case TipoImagem
                Case 1
                    logotiposRelContab.LogotipoEscola = Imagem
                Case 2
                    logotiposRelContab.LogotipoMinisterio = Imagem
            End Select

            logotiposRelContab.Save(LogUtilizadorIP)
        End Sub
        ''' <summary>
        ''' Clears the school logo by setting it to Nothing. When IsNew shows the school has no row,
        ''' nothing is saved, so no empty row is created.
        ''' </summary>
        Public Sub DeleteLogotipoEscola(IDEscola As Integer, LogUtilizadorIP As String)
            Dim logotiposRelContab As New LogotiposRelatoriosContabilidade(LogotiposRelatoriosContabilidade.Columns.FK_Escola, IDEscola)

            If Not logotiposRelContab.IsNew Then
                logotiposRelContab.LogotipoEscola = Nothing
                logotiposRelContab.Save(LogUtilizadorIP)
            End If
        End Sub
        ''' <summary>
        ''' Works like DeleteLogotipoEscola but clears the ministry logo.
        ''' </summary>
        Public Sub DeleteLogotipoME(IDEscola As Integer, LogUtilizadorIP As String)
            Dim logotiposRelContab As New LogotiposRelatoriosContabilidade(LogotiposRelatoriosContabilidade.Columns.FK_Escola, IDEscola)

            If Not logotiposRelContab.IsNew Then
                logotiposRelContab.LogotipoMinisterio = Nothing
                logotiposRelContab.Save(LogUtilizadorIP)
            End If
        End Sub

        Public Function DaFotoLogotipoEscola(IDEscola As Integer) As IDataReader
            ' The logo column is aliased as Content and an empty ContentType is added, so callers
            ' can read both by fixed names. The caller must close the returned reader.
            Dim campos As String() = New String() {LogotiposRelatoriosContabilidade.Columns.LogotipoEscola & " AS [Content], '' AS ContentType"}
            Return DB.Select(campos).From(LogotiposRelatoriosContabilidade.Schema).Where(LogotiposRelatoriosContabilidade.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteReader()
        End Function
        Public Function DaFotoLogotipoMinisterioEducacao(IDEscola As Integer) As IDataReader
            Dim campos As String() = New String() {LogotiposRelatoriosContabilidade.Columns.LogotipoMinisterio & " AS [Content], '' AS ContentType"}
            Return DB.Select(campos).From(LogotiposRelatoriosContabilidade.Schema).Where(LogotiposRelatoriosContabilidade.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteReader()
        End Function

        Public Function GetFicheirosDocumentosEncargos(LPks As List(Of Integer)) As IDictionary(Of Integer, String)
            ' An empty list gets -1 added so the IN clause is not empty. This also changes the
            ' caller's list.
            If LPks.Count = 0 Then LPks.Add(-1)

            Dim ids As IDictionary(Of Integer, String)

            ' MAX keeps one name per charge. For example, files a.pdf and b.pdf on charge 7 give 7
            ' → b.pdf. The WHERE and GROUP BY clauses are appended as text after the built SELECT,
            ' so each piece ends with a space.
            Dim strSQL As String = DB.Select(CybeLio_DocEncargos.Columns.FK_Encargo, "MAX(" & CybeLio_DocEncargos.Columns.NomeFicheiro & ") AS NomeFicheiro ").From(CybeLio_DocEncargos.Schema).BuildSqlStatement()
            strSQL &= "WHERE (" & CybeLio_DocEncargos.Columns.FK_Encargo & ") IN " & UtilService.BuildIN(LPks, "") & " "
            strSQL &= "GROUP BY " & CybeLio_DocEncargos.Columns.FK_Encargo
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, strSQL, SQL.EmptyParam)
            ' Only charges that have at least one document appear as keys. Requested ids with no
            ' document, including the -1 placeholder, are missing from the dictionary.
            ids = dt.ToDictionary(CybeLio_DocEncargos.Columns.FK_Encargo, CybeLio_DocEncargos.Columns.NomeFicheiro)
            Return ids
        End Function
    End Class

End Namespace
