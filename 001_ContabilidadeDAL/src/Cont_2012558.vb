Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports ContabilidadeDAL.DAL


''' <summary>
''' Each Run goes through the inherited MotherRun, and the data changes for this step live in
''' ChildRun. Version and CreatedOn describe the step and return fixed values.
''' </summary>
Friend Class Cont_2012558
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Log label passed to both ActualizacoesFuncoes calls in ChildRun, so the new record and the
    ''' remap carry the same version text.
    ''' </summary>
    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.558"
    End Sub

    ''' <summary>
    ''' pkEscola is not read here, so both changes target year 2023 whatever school is passed.
    ''' </summary>
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Creates 02.02.16C (C0, 00) for 2023 first, so the remap below has a target to point
        ' at.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "16C", "02.02.16C", _
                                                                         "Seminários, exposições e similares", "C0", "00", 2023, _LogVersao, "G")

        ' Moves 2023 records from 02.02.16 with 00/00 to the new 02.02.16C with C0/00.
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "02", "16", "00", "00", _
                                                                   "02", "02", "16C", "C0", "00", _LogVersao, Nothing)
    End Sub

    ''' <summary>
    ''' This matches the number inside _LogVersao, so keep the two in step when copying this class
    ''' for a new update.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.558"
    End Function

    ''' <summary>
    ''' A constant timestamp, built anew on each read rather than stored in a field.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 3, 21, 9, 10, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
