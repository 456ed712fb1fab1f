' Holds one email attachment in memory: its own key, the key of the sent email it belongs to, a
' file name and the file contents as raw bytes. The constructor copies its four arguments straight
' into the backing fields without checks, and each property reads or writes one of those fields.
Imports System

Namespace DALDTOs
    Public Class DTOAnexoEmail


#Region "Campos"

        Private _PK_AnexoEmail As Integer
        Public Property PK_AnexoEmail() As Integer
            Get
                Return _PK_AnexoEmail
            End Get
            Set(ByVal value As Integer)
                _PK_AnexoEmail = value
            End Set
        End Property

        Private _FK_EmailEnviado As Integer
        Public Property FK_EmailEnviado() As Integer
            Get
                Return _FK_EmailEnviado
            End Get
            Set(ByVal value As Integer)
                _FK_EmailEnviado = value
            End Set
        End Property

        Private _Nome_Anexo As String
        Public Property Nome_Anexo() As String
            Get
                Return _Nome_Anexo
            End Get
            Set(ByVal value As String)
                _Nome_Anexo = value
            End Set
        End Property


        ''' <summary>
        ''' The setter and the constructor keep the array reference they are given, so the caller
        ''' and this object share one byte buffer, and later changes to that array show through
        ''' Ficheiro_Anexo.
        ''' </summary>
        Private _Ficheiro_Anexo As Byte()
        Public Property Ficheiro_Anexo() As Byte()
            Get
                Return _Ficheiro_Anexo
            End Get
            Set(ByVal value As Byte())
                _Ficheiro_Anexo = value
            End Set
        End Property

#End Region

#Region "Construtores"

        Public Sub New(ByVal PKAnexoEmail As Integer, ByVal FKEmailEnviado As Integer, ByVal NomeAnexo As String, ByVal FicheiroAnexo As Byte())
            _PK_AnexoEmail = PKAnexoEmail
            _FK_EmailEnviado = FKEmailEnviado
            _Nome_Anexo = NomeAnexo
            _Ficheiro_Anexo = FicheiroAnexo
        End Sub

#End Region
    End Class
End Namespace
