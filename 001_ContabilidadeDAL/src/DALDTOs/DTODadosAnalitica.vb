Namespace DALDTOs
''' <summary>
''' Has no constructor. Every String starts as Nothing, IdEscola and IdNivel start at 0, and
''' TipoEnsino starts at the enum's zero value until the caller sets them.
''' </summary>
Public Class DTODadosAnalitica

    ''' <summary>
    ''' Nome do 1º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property Nivel1 As String

    ''' <summary>
    ''' Nome do 2º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property Nivel2 As String

    ''' <summary>
    ''' Nome do 3º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property Nivel3 As String

    ''' <summary>
    ''' Nome do 4º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property Nivel4 As String

    ''' <summary>
    ''' Nome do 5º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property Nivel5 As String

    ''' <summary>
    ''' Código do 1º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property CodNivel1 As String

    ''' <summary>
    ''' Código do 2º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property CodNivel2 As String

    ''' <summary>
    ''' Código do 3º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property CodNivel3 As String

    ''' <summary>
    ''' Código do 4º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property CodNivel4 As String

    ''' <summary>
    ''' Código do 5º nível da conta. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property CodNivel5 As String

    ''' <summary>
    ''' Conta Refletida. Preenchida em retorno de pesquisa de Analíticas.
    ''' </summary>
    Public Property ContaRefletida As String

    ''' <summary>
    ''' Identificador unico da Entidade
    ''' </summary>
    Public Property IdEscola As Integer

    ''' <summary>
    ''' Identificador único do nivel
    ''' </summary>
    Public Property IdNivel As Integer

    ''' <summary>
    ''' Identificador do tipo de ensino
    ''' </summary>
    Public Property TipoEnsino As DAL.ContabilidadeAnaliticaService.TipoEnsino
End Class
End Namespace
