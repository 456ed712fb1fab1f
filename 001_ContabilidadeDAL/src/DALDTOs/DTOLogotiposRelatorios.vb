' Bundles the images placed on reports: the school logo, the ME logo, the image in
' Logotipo_FundoSocialEuropeu, and a flag that puts the school logo on the right. Each property
' reads and writes its private field. The constructor sets all four at once and keeps the caller's
' Image objects by reference, so the images are shared with the caller, not copied.
Imports System.Drawing

Namespace DALDTOs
    Public Class DTOLogotiposRelatorios
        Private _Logotipo_Escola As Image
        Private _Logotipo_ME As Image
        ''' <summary>
        ''' True places the school logo on the right; the layout itself is decided by the code that
        ''' reads this flag.
        ''' </summary>
        Private _LogotipoEscola_Direita As Boolean
        Private _Logotipo_FundoSocialEuropeu As Image

        Public Property Logotipo_Escola As Image
            Get
                Return (_Logotipo_Escola)
            End Get
            Set(ByVal value As Image)
                _Logotipo_Escola = value
            End Set
        End Property
        Public Property Logotipo_ME As Image
            Get
                Return (_Logotipo_ME)
            End Get
            Set(ByVal value As Image)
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

        Public Property Logotipo_FundoSocialEuropeu As Image
            Get
                Return (_Logotipo_FundoSocialEuropeu)
            End Get
            Set(ByVal value As Image)
                _Logotipo_FundoSocialEuropeu = value
            End Set
        End Property

        ''' <summary>
        ''' No argument is checked, so any image may be Nothing and report code must allow for a
        ''' missing logo.
        ''' </summary>
        Public Sub New(LogotipoEscola As Image, LogotipoME As Image, LogotipoEscolaDireita As Boolean, logoFSE As Image)
            _Logotipo_Escola = LogotipoEscola
            _Logotipo_ME = LogotipoME
            _LogotipoEscola_Direita = LogotipoEscolaDireita
            _Logotipo_FundoSocialEuropeu = logoFSE
        End Sub
    End Class
End Namespace
