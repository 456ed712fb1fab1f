''' <summary>
''' Classe responsável por mapear as classificações económicas de pessoal para a sua respetiva conta contabilística
''' </summary>
Public Class MapeadorClassifPessoal


    Public Shared C010101 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010101", "")
    Public Shared C010102 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010102", "")
    Public Shared C010103 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010103", "642.11111") 'Cargos e Carreiras Diversas
    Public Shared C010104 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010104", "642.11112") 'Adicional por Encargos Familiares
    Public Shared C010105 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010105", "642.121") 'Por prestação de trabalho Suplementar
    Public Shared C010106 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010106", "642.122") 'Outros Suplementos
    Public Shared C010107 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010107", "") 'Prémios de Antiguidade
    Public Shared C010108 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010108", "642.19") 'Subsídio de Refeição
    Public Shared C010109 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010109", "642.19") 'Outros Abonos com Carater Regular (Prémios)
    Public Shared C010110 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010110", "642.28") 'Para Ajudas de Custo
    Public Shared C010111 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010111", "642.28") 'Por Transportes
    Public Shared C010112 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010112", "642.28") 'Por Outras Compensações

    Public Shared C010113 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010113", "642.24") 'Remunerações por Pecoração Individual Eventual
    Public Shared C010114 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010114", "642.4") 'Abono por Erro de Caixa
    Public Shared C010115 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010115", "642.34") 'Outros Abonos Excecionais

    Public Shared C010201 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010201", "") 'Pessoal a Recibo Verde
    Public Shared C010202 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010202", "642.21") 'Membros dos Orgãos de Representação Eleitos por Sufrágio

    Public Shared C010203 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010203", "642.27") 'Remuneração de Avenças
    Public Shared C010204 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010204", "642.25") 'Remuneração de Encargos de Leitura
    Public Shared C010205 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010205", "642.23") 'Remuneração de Estágios Profissionais
    Public Shared C010206 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010206", "648.31") 'Remuneração de Bolsas Individuais de Investigação Científica
    Public Shared C010207 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010207", "") 'Remuneração de Dirigentes, Conselheiros e Gerentes
    Public Shared C010208 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010208", "642.27") 'Remuneração de Avenças
    Public Shared C010209 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010209", "") 'Remuneração de Fórmula Decorente de Empreitada de Obras Públicas
    Public Shared C010210 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010210", "642.22") 'A Membros dos Orgãos Dirigentes
    Public Shared C010211 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010211", "642.22") 'Participação dos Membros dos Tribunais Arbitrais e outros Organismos Similares
    Public Shared C010212 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010212", "642.9") 'Outros abonos com Carácter Regular
    Public Shared C010213 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010213", "642.28") 'Para Ajudas de Custo
    Public Shared C010214 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010214", "642.39") 'Programa Antigo de Nomeado

    Public Shared C010301 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010301", "645.1") 'Contribuições para a Segurança Social via CIT
    Public Shared C010302 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010302", "645.8") 'Contribuições para a Segurança Social via SICR
    Public Shared C010303 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010303", "642.31") 'Transportes
    Public Shared C010304 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010304", "642.32") 'Alojamento
    ''' <summary>
    ''' Code 010305 exists only with the CGA and SS suffixes, so a lookup of plain "010305" matches
    ''' nothing.
    ''' </summary>
    Public Shared C010305CGA As MapeadorClassifPessoal = New MapeadorClassifPessoal("010305CGA", "645.3") 'Contribuições para a Caixa Geral de Aposentações

    Public Shared C010305SS As MapeadorClassifPessoal = New MapeadorClassifPessoal("010305SS", "645.2") 'Contribuições para Serviços Sociais
    Public Shared C010306 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010306", "646") 'Seguros de Acidentes de Trabalho e Doenças Profissionais
    Public Shared C010307 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010307", "643") 'Remunerações Variáveis de Feérias 
    Public Shared C010308 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010308", "643") 'Remunerações Variáveis de Feérias 
    Public Shared C010309 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010309", "245.89") 'Outros Encargos
    Public Shared C010310 As MapeadorClassifPessoal = New MapeadorClassifPessoal("010310", "645.8") 'Reembolso de Despesas de Contribuições para a CGA

    ''' <summary>
    ''' The only code outside the 01 group. It shares 642.19 with 010108 and 010109.
    ''' </summary>
    Public Shared C040802 As MapeadorClassifPessoal = New MapeadorClassifPessoal("040802", "642.19") 'Abonos por conta de Remuneração variável / Subsidio de Refeição

    ''' <summary>
    ''' Must stay below every field because shared initializers run in textual order. Placed
    ''' earlier, it would hold Nothing entries and DetailsMapeador would fail on x.Classif. All
    ''' Classif values are distinct, so First never chooses between two matches.
    ''' </summary>
    Public Shared ReadOnly Todos As MapeadorClassifPessoal() = {
                                                                 C010101, C010102, C010103, C010104, C010105, C010106, C010107, C010108, C010109, C010110,
                                                                 C010111, C010112, C010113, C010114, C010115, C010201, C010202, C010203, C010204, C010205,
                                                                 C010206, C010207, C010208, C010209, C010210, C010211, C010212, C010213, C010214, C010301,
                                                                 C010302, C010303, C010304, C010305CGA, C010305SS, C010306, C010307, C010308, C010309, C010310,
                                                                 C040802
                                                                 }

    ''' <summary>
    ''' Private, so the shared fields above are the only instances.
    ''' </summary>
    Private Sub New(ClassifEcon As String, Conta As String)
        Me.Classif = ClassifEcon
        Me.ContaPOC = Conta
    End Sub

    Public Property Classif As String
    ''' <summary>
    ''' Every lookup of a code returns the same shared instance, and the setters are public.
    ''' Changing ContaPOC on a returned object changes it for every later lookup.
    ''' </summary>
    Public Property ContaPOC As String


    ''' <summary>
    ''' Matches Classif exactly. An unknown code, including Nothing, throws
    ''' InvalidOperationException rather than returning Nothing.
    ''' </summary>
    Public Shared Function DetailsMapeador(ClassifEcon As String) As MapeadorClassifPessoal
        Return Todos.First(Function(x) x.Classif = ClassifEcon)
    End Function

End Class
