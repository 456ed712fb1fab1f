' Plain record of one task run: school, NIF, task, description and site, when and on which version
' it ran, its state, error and observations.
Namespace Tasks
    Friend Class TaskLog

        Public Property Escola As String
        Public Property NIF As String
        Public Property Task As String
        Public Property Descricao As String
        Public Property URLSite As String

        Public Property CorridoEm As DateTime
        Public Property CorridoNaVersao As String

        Public Property Estado As String
        Public Property Erro As String
        Public Property Observacoes As String

    End Class
End Namespace
