''' <summary>
''' Update 2012.637 adds the BIT column FolioAtribuidoParaMunicipio to D_Folio, with default 0.
''' </summary>
Class Cont_2012637
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.637"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Arguments go as column name, table, SQL type and default value.
        Me.CriaCampo("FolioAtribuidoParaMunicipio", "D_Folio", "BIT", "0")
    End Sub

    ''' <summary>
    ''' The returned string matches the number in the class name and in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.637"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            ' A fixed constant, so every instance reports the same creation time.
            Return New DateTime(2025, 5, 30, 11, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' Interface entry point that passes pkEscola unchanged to the inherited MotherRun instead of
    ''' calling ChildRun directly.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
