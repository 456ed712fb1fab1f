' Carries four integer values for one DTORMes record between layers, with no logic beyond storing
' and returning them; each property reads and writes its own private field, so nothing is
' validated or derived.
Namespace DALDTOs
    Public Class DTORMes
        Private _PK_RMes As Integer
        Private _Mes As Integer
        Private _AnoEconomico As Integer
        Private _FK_Escola As Integer

        Public Property PK_RMes As Integer
            Get
                Return _PK_RMes
            End Get
            Set(ByVal value As Integer)
                _PK_RMes = value
            End Set
        End Property
        Public Property Mes As Integer
            Get
                Return _Mes
            End Get
            Set(ByVal value As Integer)
                _Mes = value
            End Set
        End Property
        Public Property AnoEconomico As Integer
            Get
                Return _AnoEconomico
            End Get
            Set(ByVal value As Integer)
                _AnoEconomico = value
            End Set
        End Property
        Public Property FK_Escola As Integer
            Get
                Return _FK_Escola
            End Get
            Set(ByVal value As Integer)
                _FK_Escola = value
            End Set
        End Property
        ''' <summary>
        ''' As the only constructor, it removes the implicit parameterless one, so every instance
        ''' must be created with all four values; zero is accepted like any other number.
        ''' </summary>
        Public Sub New(PK_RMes As Integer, Mes As Integer, AnoEconomico As Integer, FK_Escola As Integer)
            _PK_RMes = PK_RMes
            _Mes = Mes
            _AnoEconomico = AnoEconomico
            _FK_Escola = FK_Escola
        End Sub
    End Class
End Namespace
