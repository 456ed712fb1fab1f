' Stands in for the other product's class settings of the regular teaching (the "ConfigSumarios" JSON kept in a class's DadosExtra).
Namespace i9.Services.DataStructRegular

    Public Class ConfigTurmaSumario
        Public Property MinutosTempoLectivo As Integer
    End Class

End Namespace
