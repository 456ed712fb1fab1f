''' <summary>
''' Adds an Ativo BIT column to D_Folio and a NumExtraO INT column to M_Encargo, passing the SQL
''' literals '1' and '0' as the last CriaCampo argument. It then creates
''' G_GuiaCompRecDescriminada_Docs, keyed to FK_GuiaCompRecDesc with document, FF, rubric, date and
''' value columns. It also creates D_EncerrAnoEconomico, which pairs an economic year with a school.
''' TB and DC are reassigned with a new dictionary so the two tables' columns stay separate.
''' </summary>
Friend Class Cont_2012178
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("Ativo", "D_Folio", "BIT", "1")
        CriaCampo("NumExtraO", "M_Encargo", "INT", "0")

        Dim TB = "G_GuiaCompRecDescriminada_Docs"

        Dim DC As New Dictionary(Of String, String)
        DC.Add("FK_GuiaCompRecDesc", "INT")
        DC.Add("NumDoc", "INT")
        DC.Add("FF", "VARCHAR(10)")
        DC.Add("FkRubricaSaldoIni", "INT")
        DC.Add("DataLiq", "DATETIME")
        DC.Add("Valor", "FLOAT")

        CriaTabela(TB, DC, "")

        TB = "D_EncerrAnoEconomico"
        DC = New Dictionary(Of String, String)
        DC.Add("AnoEconomico", "INT")
        DC.Add("FK_Escola", "INT")


        CriaTabela(TB, DC, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.178"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 12, 12, 10, 0, 0)
        End Get

    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
