''' <summary>
''' Extends M_CompromissosInventarioValores with a NomeProduto text column, passing '' as its last
''' CriaCampo argument, and with three FLOAT columns (PrecoSIva, QT, ValorIva) passed Nothing
''' instead. It then creates M_AprovacaoContas and M_AprovacaoBalancoPOC, each with one key column
''' and a DataAprovacao date. A fresh dictionary is built for the second table so the first table's
''' columns do not carry over.
''' </summary>
Friend Class Cont_2012176
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("NomeProduto", "M_CompromissosInventarioValores", "VARCHAR(255)", "''")
        CriaCampo("PrecoSIva", "M_CompromissosInventarioValores", "FLOAT", Nothing)
        CriaCampo("QT", "M_CompromissosInventarioValores", "FLOAT", Nothing)
        CriaCampo("ValorIva", "M_CompromissosInventarioValores", "FLOAT", Nothing)

        Dim DC As New Dictionary(Of String, String)
        DC.Add("FK_DemonstracaoResultadoPOC", "INT")
        DC.Add("DataAprovacao", "DATETIME")

        CriaTabela("M_AprovacaoContas", DC, "")

        DC = New Dictionary(Of String, String)
        DC.Add("FK_BalancoPOC", "INT")
        DC.Add("DataAprovacao", "DATETIME")

        CriaTabela("M_AprovacaoBalancoPOC", DC, "")


    End Sub

    Public Overrides Function Version() As String
        Return "2012.176"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 11, 30, 10, 40, 0)
        End Get

    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)

    End Sub

End Class
