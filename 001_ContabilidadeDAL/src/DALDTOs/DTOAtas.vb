' Holds the data of one set of minutes (DTOAtas) and a lighter summary (DTOTipoAta). The summary
' keeps the id, date, type, closed flag and attached files. The Tipo enum inside DTOTipoAta types
' both classes, and its shared helpers turn a Tipo into a two-letter abbreviation or a full
' description. Attached files are FicheriosAtas objects, linked to the minutes through FK_Ata.
Imports ContabilidadeDAL.DALDTOs

Namespace DALDTOs
Public Class DTOAtas

#Region "Load, Constructor"
    Public Property NumeroAta As Integer
    Public Property PK_Ata As Integer
    Public Property Data As Date
    Public Property Constituintes As List(Of DTOElemento)
    Public Property OrdemTrabalhos As List(Of DTOTrabalho)
    Public Property IdPresidente As Integer
    Public Property IdSecretario As Integer
    Public Property NomePresidente As String
    Public Property NomeSecretario As String
    Public Property TextoAta As String
    Public Property AtaBloqueada As Boolean
    Public Property FK_Sala As Integer
    ''' <summary>
    ''' The Tipo enum is nested in DTOTipoAta, so this property shares its values and its text
    ''' helpers.
    ''' </summary>
    Public Property Tipo As DTOTipoAta.Tipo
    Public Property MesBalancete As Integer
    Public Property FK_ContaGer As Integer
    Public Property FK_Contrato As Integer
    Public Property FK_OutrosAssuntos As Integer
    Public Property DescricaoParametro As String
    Public Property Hora As String

    ''' <summary>
    ''' The argument order does not follow the property order. idAta goes to PK_Ata, numeroAta is
    ''' the twelfth argument, and the idContaGerencia, idContrato and idOutrosAssuntos arguments
    ''' fill the FK_ properties.
    ''' </summary>
    Public Sub New(idAta As Integer, data As Date, constituintes As List(Of DTOElemento), ordemTrabalhos As List(Of DTOTrabalho), idPresidente As Integer, idSecretario As Integer, nomePresidente As String, nomeSecretario As String, textoAta As String, ataBloqueada As Boolean, fkSala As Integer, numeroAta As Integer, tipo As DTOTipoAta.Tipo, mesBalancete As Integer, idContaGerencia As Integer, idContrato As Integer, idOutrosAssuntos As Integer, descricaoParametro As String, hora As String)
        PK_Ata = idAta
        Me.Data = data
        Me.Constituintes = constituintes
        Me.OrdemTrabalhos = ordemTrabalhos
        Me.IdPresidente = idPresidente
        Me.IdSecretario = idSecretario
        Me.NomePresidente = nomePresidente
        Me.NomeSecretario = nomeSecretario
        Me.TextoAta = textoAta
        Me.AtaBloqueada = ataBloqueada
        Me.FK_Sala = fkSala
        Me.NumeroAta = numeroAta
        Me.Tipo = tipo
        Me.MesBalancete = mesBalancete
        Me.FK_ContaGer = idContaGerencia
        Me.FK_Contrato = idContrato
        Me.FK_OutrosAssuntos = idOutrosAssuntos
        Me.DescricaoParametro = descricaoParametro
        Me.Hora = hora
        ' Only Hora is turned from Nothing into "". The other string arguments, such as TextoAta
        ' or the names, stay Nothing when passed as Nothing.
        If Me.Hora Is Nothing Then
            Me.Hora = ""
        End If
    End Sub
#End Region

End Class

Public Class DTOTipoAta
#Region "Load, Constructor"
    Public Property PK_Ata As Integer
    Public Property Data As Date
    Public Property TipoAta As Tipo
    Public Property Encerrada As Boolean
    ''' <summary>
    ''' The constructor replaces this initial empty list with its argument, so a Nothing argument
    ''' leaves Ficheiros as Nothing.
    ''' </summary>
    Public Property Ficheiros As New List(Of FicheriosAtas)
    Public Sub New(idAta As Integer, data As Date, tipoAta As Tipo, encerrada As Boolean, ficheiros As List(Of FicheriosAtas))
        PK_Ata = idAta
        Me.Data = data
        Me.TipoAta = tipoAta
        Me.Encerrada = encerrada
        Me.Ficheiros = ficheiros
    End Sub

    ''' <summary>
    ''' Hands the instance's TipoAta to the shared overload, so both give the same result.
    ''' </summary>
    Public Function GetTipoAbreviatura() As String
        Return GetTipoAbreviatura(TipoAta)
    End Function

    ''' <summary>
    ''' A Tipo value with no matching Case, such as 0 or 5 made by conversion, keeps the initial ""
    ''' and returns it. For example, Tipo.ContaGerencia (2) gives "CG".
    ''' </summary>
    Public Shared Function GetTipoAbreviatura(tipoAta As Tipo) As String
        Dim ab As String = ""
        Select Case tipoAta
            Case Tipo.ConselhoAdmin
                ab = "CA"
            Case Tipo.ContaGerencia
                ab = "CG"
            Case Tipo.ContratacaoPublica
                ab = "CP"
            Case Tipo.OutrosAssuntos
                ab = "OA"
        End Select
        Return ab
    End Function

    ''' <summary>
    ''' Follows the same pattern as GetTipoAbreviatura: an unmatched value returns "", and
    ''' Tipo.OutrosAssuntos returns "Outros Assuntos".
    ''' </summary>
    Public Shared Function GetTipoDescricao(tipoAta As Tipo) As String
        Dim ab As String = ""
        Select Case tipoAta
            Case Tipo.ConselhoAdmin
                ab = "Conselho Administrativo"
            Case Tipo.ContaGerencia
                ab = "Conta de Gerência"
            Case Tipo.ContratacaoPublica
                ab = "Contratação Pública"
            Case Tipo.OutrosAssuntos
                ab = "Outros Assuntos"
        End Select
        Return ab
    End Function
#End Region

#Region "Enum"
    ''' <summary>
    ''' The values start at 1, so a Tipo left at its default of 0 matches no member, and both
    ''' helpers return "" for it.
    ''' </summary>
    Public Enum Tipo
        ConselhoAdmin = 1
        ContaGerencia = 2
        ContratacaoPublica = 3
        OutrosAssuntos = 4
    End Enum
#End Region
#Region "Extra Class"

    ''' <summary>
    ''' Holds one attached file as raw bytes with its name, description and Num. FK_Ata ties it to
    ''' the minutes whose Ficheiros list contains it.
    ''' </summary>
    Public Class FicheriosAtas

        Public Property PK_FicheiroAta As Integer
        Public Property FK_Ata As Integer
        Public Property File As Byte()
        Public Property FileName As String
        Public Property Descricao As String
        Public Property Num As Integer
        Public Sub New(idFicheiro As Integer, idAta As Integer, file As Byte(), fileName As String, descricao As String, num As Integer)
            PK_FicheiroAta = idFicheiro
            FK_Ata = idAta
            Me.File = file
            Me.FileName = fileName
            Me.Descricao = descricao
            Me.Num = num
        End Sub
    End Class
#End Region
End Class
End Namespace
