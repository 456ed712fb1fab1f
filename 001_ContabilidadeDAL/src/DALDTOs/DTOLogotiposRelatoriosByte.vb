' Holds the same four report-logo values as DTOLogotiposRelatorios, but stores each image as a raw
' byte array instead of an Image, so this file needs no System.Drawing import. Each property reads
' and writes its private field, and the constructor sets all four together.
Namespace DALDTOs
    Public Class DTOLogotiposRelatoriosByte
        Private _Logotipo_Escola As Byte()
        Private _Logotipo_ME As Byte()
        Private _LogotipoEscola_Direita As Boolean
        Private _Logotipo_FundoSocialEuropeu As Byte()

        Public Property Logotipo_Escola As Byte()
            Get
                Return (_Logotipo_Escola)
            End Get
            Set(ByVal value As Byte())
                _Logotipo_Escola = value
            End Set
        End Property
        Public Property Logotipo_ME As Byte()
            Get
                Return (_Logotipo_ME)
            End Get
            Set(ByVal value As Byte())
                _Logotipo_ME = value
            End Set
        End Property
        Public Property LogotipoEscola_Direita As Boolean
            Get
                Return (_LogotipoEscola_Direita)
            End Get
            Set(ByVal value As Boolean)
                _LogotipoEscola_Direita = value
            End Set
        End Property
        Public Property Logotipo_FundoSocialEuropeu As Byte()
            Get
                Return (_Logotipo_FundoSocialEuropeu)
            End Get
            Set(ByVal value As Byte())
                _Logotipo_FundoSocialEuropeu = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps the caller's arrays by reference, so changing an array's bytes afterwards changes
        ''' what this object returns. Any array may be Nothing, because nothing here checks.
        ''' </summary>
        Public Sub New(LogotipoEscola As Byte(), LogotipoME As Byte(), LogotipoEscolaDireita As Boolean, logoFSE As Byte())
            _Logotipo_Escola = LogotipoEscola
            _Logotipo_ME = LogotipoME
            _LogotipoEscola_Direita = LogotipoEscolaDireita
            _Logotipo_FundoSocialEuropeu = logoFSE
        End Sub
    End Class
End Namespace
