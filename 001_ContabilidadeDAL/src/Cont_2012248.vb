' Asks the inherited CriaCampo for a column DataParaBloqueio on D_MesesAnoEconomico typed DATETIME
' NULL; Run delegates to MotherRun, and Version and CreatedOn identify the update.
Imports InovarServices
Friend Class Cont_2012248
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.248"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer) 'Run Code Custom.

        ' Nothing is passed as the last argument, whereas Cont_2012249 passes literal defaults
        ' such as "''" and "0".
        CriaCampo("DataParaBloqueio", "D_MesesAnoEconomico", "DATETIME NULL", Nothing)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.248" 'Este numero pode ter 3 ou 4 digitos Exemplo "1.1.1.9" ou Exemplo "1.1.9"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 6, 2, 12, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
