' Holds related records as plain data. Each record pairs its own integer key and one integer
' foreign key (to a sector, school grouping, teaching level, cost type or activity) with that
' entity's display text and two code strings, one of them marked provisional. Every class has
' exactly one constructor, which copies its arguments into public read-write auto-properties
' without any checks, so null or empty strings and zero keys are stored as passed. There is no
' parameterless constructor, so every instance must be built with all values, although any
' property can still be reassigned afterwards.
Namespace DALDTOs

    ''' <summary>
    ''' Keyed by its own id and a sector foreign key. The constructor parameters follow the property
    ''' order: id, sector key, description, code, provisional code.
    ''' </summary>
    Public Class DTOPOCEAseSetor
        Public Property _PKPOCEAseSetor As Integer
        Public Property _FKSetor As Integer
        Public Property _DescricaoSetor As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        Public Sub New(PKPOCEAseSetor As Integer, FKSetor As Integer, DescricaoSetor As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCEAseSetor = PKPOCEAseSetor
            _FKSetor = FKSetor
            _DescricaoSetor = DescricaoSetor
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

    ''' <summary>
    ''' Unlike the other classes, this one also carries an assignment flag and a separate sector
    ''' code string. Its key property is named without the leading underscore.
    ''' </summary>
    Public Class DTOPOCEAseSetorEscola
        Public Property PK_POCEASESetorEscola As Integer
        Public Property _FKEscolaAgrupamento As Integer
        Public Property _NomeEscola As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String
        Public Property _CodigoPOCSetor As String
        Public Property _Atribuido As Boolean

        ''' <summary>
        ''' The parameter order differs from the property order because Atribuido comes before
        ''' CodigoPOCSetor. Positional calls must pass the flag sixth and the sector code last, as
        ''' in New DTOPOCEAseSetorEscola(1, 7, name, code, provCode, True, sectorCode).
        ''' </summary>
        Public Sub New(PKPOCEASESetorEscola As Integer, FKEscolaAgrupamento As Integer, NomeEscola As String, CodigoConta As String, CodigoContaProvisorio As String, Atribuido As Boolean, CodigoPOCSetor As String)
            ' Assigns the implicit backing field that Visual Basic creates for the
            ' PK_POCEASESetorEscola auto-property. For an auto-property this has the same effect
            ' as setting the property itself.
            _PK_POCEASESetorEscola = PKPOCEASESetorEscola
            _FKEscolaAgrupamento = FKEscolaAgrupamento
            _NomeEscola = NomeEscola
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
            _Atribuido = Atribuido
            _CodigoPOCSetor = CodigoPOCSetor
        End Sub
    End Class

    ''' <summary>
    ''' Has the same member layout as DTOPOCECustUtenTipoEnsEscola: its own key, a school grouping
    ''' key, the school name and the two codes. Only the key property name differs.
    ''' </summary>
    Public Class DTOPOCECustAuxTipoEnsEscola
        Public Property _PKPOCECustoAuxTipoEnsEscola As Integer
        Public Property _FKEscolaAgrupamento As Integer
        Public Property _NomeEscola As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        Public Sub New(PKPOCECustoAuxTipoEnsEscola As Integer, FKEscolaAgrupamento As Integer, NomeEscola As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCECustoAuxTipoEnsEscola = PKPOCECustoAuxTipoEnsEscola
            _FKEscolaAgrupamento = FKEscolaAgrupamento
            _NomeEscola = NomeEscola
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

    ''' <summary>
    ''' Keyed by a teaching level foreign key, with the level's description text next to the two
    ''' codes.
    ''' </summary>
    Public Class DTOPOCECustAuxTipoEnsino
        Public Property _PKPOCECustAuxTipoEnsino As Integer
        Public Property _FKNivelEnsino As Integer
        Public Property _DescricaoTipoEnsino As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        Public Sub New(PKPOCECustAuxTipoEnsino As Integer, FKNivelEnsino As Integer, DescricaoTipoEnsino As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCECustAuxTipoEnsino = PKPOCECustAuxTipoEnsino
            _FKNivelEnsino = FKNivelEnsino
            _DescricaoTipoEnsino = DescricaoTipoEnsino
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

    ''' <summary>
    ''' Keyed by a cost type foreign key. The key property follows the PKPOCETipoCusto naming, not
    ''' the class name.
    ''' </summary>
    Public Class DTOPOCECustoNaoImputados
        Public Property _PKPOCETipoCusto As Integer
        Public Property _FKTipoCusto As Integer
        Public Property _DescricaoTipoCusto As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        Public Sub New(PKPOCETipoCusto As Integer, FKTipoCusto As Integer, DescricaoTipoCusto As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCETipoCusto = PKPOCETipoCusto
            _FKTipoCusto = FKTipoCusto
            _DescricaoTipoCusto = DescricaoTipoCusto
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

    ''' <summary>
    ''' Has the same layout as DTOPOCECustoOutraAtivTipoEnsino: a teaching level key and a level
    ''' name. The two classes differ only in the name of their own key property.
    ''' </summary>
    Public Class DTOPOCECustoNaoImputadoTipoEnsino
        Public Property _PKPOCETipoCustoTipoEns As Integer
        Public Property _FKNivelEnsino As Integer
        Public Property _NomeNivelEnsino As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        Public Sub New(PKPOCETipoCustoTipoEns As Integer, FKNivelEnsino As Integer, NomeNivelEnsino As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCETipoCustoTipoEns = PKPOCETipoCustoTipoEns
            _FKNivelEnsino = FKNivelEnsino
            _NomeNivelEnsino = NomeNivelEnsino
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

    ''' <summary>
    ''' Keyed by an activity foreign key, with the activity's description text.
    ''' </summary>
    Public Class DTOPOCECustoOutraAtividade
        Public Property _PKPOCECustoAtividade As Integer
        Public Property _FKAtividade As Integer
        Public Property _DescricaoAtividade As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        Public Sub New(PKPOCECustoAtividade As Integer, FKAtividade As Integer, DescricaoAtividade As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCECustoAtividade = PKPOCECustoAtividade
            _FKAtividade = FKAtividade
            _DescricaoAtividade = DescricaoAtividade
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

    ''' <summary>
    ''' Takes the level name under _NomeNivelEnsino, whereas DTOPOCECustAuxTipoEnsino stores its
    ''' level text under _DescricaoTipoEnsino. Code that copies between these classes must map the
    ''' two names explicitly.
    ''' </summary>
    Public Class DTOPOCECustoOutraAtivTipoEnsino
        Public Property _PKPOCEOutraAtivTipoEns As Integer
        Public Property _FKNivelEnsino As Integer
        Public Property _NomeNivelEnsino As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        Public Sub New(PKPOCEOutraAtivTipoEns As Integer, FKNivelEnsino As Integer, NomeNivelEnsino As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCEOutraAtivTipoEns = PKPOCEOutraAtivTipoEns
            _FKNivelEnsino = FKNivelEnsino
            _NomeNivelEnsino = NomeNivelEnsino
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

    ''' <summary>
    ''' Keyed by a school grouping foreign key with the school name, matching the layout of
    ''' DTOPOCECustAuxTipoEnsEscola.
    ''' </summary>
    Public Class DTOPOCECustUtenTipoEnsEscola
        Public Property _PKPOCECustoUtenTipoEnsEscola As Integer
        Public Property _FKEscolaAgrupamento As Integer
        Public Property _NomeEscola As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        Public Sub New(PKPOCECustoUtenTipoEnsEscola As Integer, FKEscolaAgrupamento As Integer, NomeEscola As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCECustoUtenTipoEnsEscola = PKPOCECustoUtenTipoEnsEscola
            _FKEscolaAgrupamento = FKEscolaAgrupamento
            _NomeEscola = NomeEscola
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

    ''' <summary>
    ''' Its member names and constructor signature are identical to DTOPOCECustAuxTipoEnsino,
    ''' including the key property _PKPOCECustAuxTipoEnsino. Code that reads members by name sees no
    ''' difference between the two classes, and only the type tells them apart.
    ''' </summary>
    Public Class DTOPOCECustUtenTipoEnsino
        Public Property _PKPOCECustAuxTipoEnsino As Integer
        Public Property _FKNivelEnsino As Integer
        Public Property _DescricaoTipoEnsino As String
        Public Property _CodigoConta As String
        Public Property _CodigoContaProvisorio As String

        ''' <summary>
        ''' As in every class here, the values are copied without checks. Passing Nothing for a code
        ''' leaves that property Nothing for later readers.
        ''' </summary>
        Public Sub New(PKPOCECustAuxTipoEnsino As Integer, FKNivelEnsino As Integer, DescricaoTipoEnsino As String, CodigoConta As String, CodigoContaProvisorio As String)
            _PKPOCECustAuxTipoEnsino = PKPOCECustAuxTipoEnsino
            _FKNivelEnsino = FKNivelEnsino
            _DescricaoTipoEnsino = DescricaoTipoEnsino
            _CodigoConta = CodigoConta
            _CodigoContaProvisorio = CodigoContaProvisorio
        End Sub
    End Class

End Namespace
