' Models a header (dt_ext, sw_ver, uo, ano, periodo) as a tree of plain objects. The header owns a
' list of Guia, and each Guia holds PGuia lines and AAplicar entries. A PGuia references an Eco
' wrapping a ClEco and may list PReposicao items. The PGuia and PReposicao constructors take a raw
' fund code plus a year and store the value converted by FFService.GetConversaoFFParaExp, cut to
' three characters. Most classes also offer a parameterless constructor that leaves lists and
' references Nothing, while the root's creates an empty guias list. ValidacaoGuiaIGEFE pairs a
' Guia with a DocumentoReceita, plus a success flag, error text, a validation type and three
' integer keys.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports IgefeLIB.Models
Imports InovarDal
Imports ContabilidadeDAL.DAL
Imports TribunalContasModels

Public Class JS_GuiasDepositoReceitasPropriasTesouro

    Public Property dt_ext As String
    Public Property sw_ver As String
    Public Property uo As String
    Public Property ano As Integer
    Public Property periodo As Integer
    Public Property guias As List(Of Guia)

    ''' <summary>
    ''' Creating guias here lets callers Add to it right after property-by-property setup without a
    ''' Nothing check.
    ''' </summary>
    Sub New()
        guias = New List(Of Guia)
    End Sub
    ''' <summary>
    ''' guias always starts empty; Guia items are added afterwards through the property.
    ''' </summary>
    Public Sub New(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer)
        guias = New List(Of Guia)
        Me.dt_ext = dt_ext
        Me.sw_ver = sw_ver
        Me.uo = uo
        Me.ano = ano
        Me.periodo = periodo
        Me.guias = guias

    End Sub

    ''' <summary>
    ''' Nested type, distinct from EXP_POCE.ClEco despite the same name and members.
    ''' </summary>
    Public Class ClEco
        Public Property rub As String
        Public Property ali As String
        Public Property sali As String

        Public Sub New(rub As String, ali As String, sali As String)
            Me.rub = rub
            Me.ali = ali
            Me.sali = sali
        End Sub

        Public Sub New()
        End Sub
    End Class

    Public Class Eco
        Public Property prg As String
        Public Property med As String
        Public Property fun As String
        Public Property t_eco As String
        Public Property cl_eco As ClEco

        Public Sub New(prg As String, med As String, fun As String, t_eco As String, cl_eco As ClEco)
            Me.prg = prg
            Me.med = med
            Me.fun = fun
            Me.t_eco = t_eco
            Me.cl_eco = cl_eco
        End Sub

        Public Sub New()
        End Sub


        ''' <summary>
        ''' Compares by value rather than by reference, including the three fields inside the nested
        ''' ClEco.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean

            ' Requires the exact Eco type, so an instance of a derived class never compares equal
            ' to this one.
            If obj Is Nothing OrElse obj.GetType() IsNot GetType(Eco) Then
                Return False
            End If

            Dim outroEco As Eco = TryCast(obj, Eco)


            ' And evaluates every operand, so both objects' cl_eco must be set before Equals is
            ' called, because its fields are read unconditionally.
            Return Me.prg = outroEco.prg And Me.med = outroEco.med And Me.fun = outroEco.fun And Me.t_eco = outroEco.t_eco And Me.cl_eco.ali = outroEco.cl_eco.ali And Me.cl_eco.rub = outroEco.cl_eco.rub And Me.cl_eco.sali = outroEco.cl_eco.sali
        End Function
    End Class

    Public Class PGuia
        Public Property cod_mp_cl As Integer
        Public Property eco As Eco
        Public Property ff As String
        Public Property mnt As Double
        Public Property ase As String
        Public Property poch As String
        Public Property duc As String
        Public Property p_reposicao As List(Of PReposicao)


        ''' <summary>
        ''' Ano is used only to convert ff and is not kept on the object.
        ''' </summary>
        Public Sub New(cod_mp_cl As Integer, eco As Eco, ff As String, mnt As Double, ase As String, poch As String, duc As String, Ano As Integer, preposicao As List(Of PReposicao))
            Me.cod_mp_cl = cod_mp_cl
            Me.eco = eco
            ' Left keeps at most three characters, e.g. a converted value of five characters
            ' becomes its first three, while a shorter one is kept whole.
            Me.ff = Left(FFService.GetConversaoFFParaExp(ff, Ano), 3)
            Me.mnt = mnt
            Me.ase = ase
            Me.poch = poch
            Me.duc = duc
            Me.p_reposicao = preposicao
        End Sub

        Public Sub New()
        End Sub
    End Class


    Public Class AAplicar
        Public Property apl_rub As String
        Public Property apl_mnt As Double


        Public Sub New(apl_rub As String, apl_mnt As Double)
            Me.apl_rub = apl_rub
            Me.apl_mnt = apl_mnt
        End Sub

        Public Sub New()
        End Sub

    End Class

    Public Class Guia
        ''' <summary>
        ''' Nullable, so a guia can exist without a value here.
        ''' </summary>
        Public Property n_req As Integer?
        Public Property n_guia As String
        Public Property dt_pag As String
        Public Property p_guia As List(Of PGuia)
        Public Property a_aplicar As List(Of AAplicar)

        ''' <summary>
        ''' The given lists are stored by reference, so later changes the caller makes to them are
        ''' visible through this Guia.
        ''' </summary>
        Public Sub New(n_req As Integer?, n_guia As String, dt_pag As String, p_guia As List(Of PGuia), a_aplicar As List(Of AAplicar))
            Me.n_req = n_req
            Me.n_guia = n_guia
            Me.dt_pag = dt_pag
            Me.p_guia = p_guia
            Me.a_aplicar = a_aplicar
        End Sub

        Public Sub New()
        End Sub

    End Class

    Public Class PReposicao
        Public Property num_aut As String
        Public Property ff_origem As String
        Public Property eco_desp As String
        Public Property nome_cont As String
        Public Property nif_cont As Integer
        Public Property mor_cont As String
        Public Property val_entr As Double
        Public Property mot_entr As String
        Public Property act As Integer

        ''' <summary>
        ''' ano only drives the conversion of ff_origem and is not stored; the other arguments are
        ''' copied to properties unchanged.
        ''' </summary>
        Public Sub New(num_aut As String, ff_origem As String, eco_desp As String, nome_cont As String, nif_cont As Integer, mor_cont As String, val_entr As Double, mot_entr As String, ano As Integer, act As Integer)
            Me.num_aut = num_aut
            ' Same conversion and three-character cut as PGuia.ff, applied here to the origin fund
            ' code.
            Me.ff_origem = Left(FFService.GetConversaoFFParaExp(ff_origem, ano), 3)
            Me.eco_desp = eco_desp
            Me.nome_cont = nome_cont
            Me.nif_cont = nif_cont
            Me.mor_cont = mor_cont
            Me.val_entr = val_entr
            Me.mot_entr = mot_entr
            Me.act = act

        End Sub

        Public Sub New()

        End Sub
    End Class

    Public Class ValidacaoGuiaIGEFE
        Public Property _NGuia As String
        Public Property _PedidoComSucesso As Boolean
        Public Property _ErroPedido As String
        Public Property _TipoValidacao As String
        Public Property _FKGuiaRepSaldo As Integer
        Public Property _FKGuiaCompRec As Integer
        Public Property _FKEncargo As Integer

        Public Property _GuiaInovar As Guia
        Public Property _GuiaIGEFE As DocumentoReceita

        ''' <summary>
        ''' The parameterless-free constructor means every validation result is created with all
        ''' nine values at once.
        ''' </summary>
        Public Sub New(NGuia As String, PedidoComSucesso As Boolean, ErroPedido As String, TipoValidacao As String, FKGuiaRepSaldo As Integer, FKGuiaCompRec As Integer, FKEncargo As Integer, GuiaInovar As Guia, GuiaIGEFE As DocumentoReceita)
            _NGuia = NGuia
            _PedidoComSucesso = PedidoComSucesso
            _ErroPedido = ErroPedido
            _TipoValidacao = TipoValidacao
            _FKGuiaRepSaldo = FKGuiaRepSaldo
            _FKGuiaCompRec = FKGuiaCompRec
            _FKEncargo = FKEncargo
            _GuiaInovar = GuiaInovar
            _GuiaIGEFE = GuiaIGEFE
        End Sub
    End Class


End Class
