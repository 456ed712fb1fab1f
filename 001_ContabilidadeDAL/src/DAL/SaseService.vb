' Stands in for SaseService, the school social action (SASE) service its callers use and no first-commit file declares.
Namespace DAL
    Public Class SaseService

        ''' <summary>
        ''' Indica se a base de dados tem o programa de Ação Social Escolar (SubSistema.TemSase).
        ''' </summary>
        Public Function checkTemGalmelioASE() As Boolean
            Return InovarServices.SubSistema.TemSase()
        End Function

        ''' <summary>
        ''' Indica se a base de dados tem o programa de Ação Social Escolar (SubSistema.TemSase).
        ''' </summary>
        Public Function checkTemInovarASE() As Boolean
            Return InovarServices.SubSistema.TemSase()
        End Function

        ''' <summary>
        ''' Conta e descrição abreviada de uma entrada SASE na folha de cofre.
        ''' </summary>
        Public Class ContaSaseEntradaFC
            Public Property _ContaPOC As String
            Public Property _DescricaoAbrev As String
        End Class

    End Class
End Namespace
