' Stands in for the DTORubricasReceita2019 members its callers use.
Namespace DAL
Partial Public Class DTORubricasReceita2019

    ''' <summary>
    ''' The guia's rubric and the funding source, under the names the callers read them by.
    ''' </summary>
    Public ReadOnly Property _RubricaGuia As String
        Get
            Return _RubricaParaGuia
        End Get
    End Property

    Public ReadOnly Property _Rubrica As String
        Get
            Return _RubricaParaGuia
        End Get
    End Property

    Public ReadOnly Property FonteFinanciamento As String
        Get
            Return _FF
        End Get
    End Property

    Public ReadOnly Property _NumFonteFinanciamento As String
        Get
            Return _FF
        End Get
    End Property

    Public Property _PK As Integer
    Public Property _RubricaGuia_ComRef As String
    Public Property _RubricaParaPAA_ As String
    Private mRubrica As String
    Public Property Rubrica As String
        Get
            Return mRubrica
        End Get
        Set(value As String)
            mRubrica = value
        End Set
    End Property
    Public Property RubricaAntiga As String
    Public Property FKReceitaEstado As Integer
End Class
End Namespace
