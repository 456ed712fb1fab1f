' Stands in for MilaLia.Core.Extensions.Enums, the core library's listings of an enumeration.
Namespace Global.MilaLia.Core.Extensions

    Public Module Enums

        ''' <summary>Each value of the enumeration (as a number) with its name.</summary>
        Public Function AsDictionary(Of T As Structure)() As Dictionary(Of Integer, String)
            Return [Enum].GetValues(GetType(T)).Cast(Of Object)().ToDictionary(Function(v) Convert.ToInt32(v), Function(v) [Enum].GetName(GetType(T), v))
        End Function

        ''' <summary>The names of the enumeration's values, in order of value.</summary>
        Public Function AsArray(Of T As Structure)() As String()
            Return [Enum].GetValues(GetType(T)).Cast(Of Object)().Select(Function(v) [Enum].GetName(GetType(T), v)).ToArray()
        End Function

        ''' <summary>The text of the value's Description attribute, or its name when it has none.</summary>
        <System.Runtime.CompilerServices.Extension()>
        Public Function GetDescription(value As [Enum]) As String
            Dim campo = value.GetType().GetField(value.ToString())
            Dim atributo As System.ComponentModel.DescriptionAttribute = Nothing
            If campo IsNot Nothing Then atributo = CType(Attribute.GetCustomAttribute(campo, GetType(System.ComponentModel.DescriptionAttribute)), System.ComponentModel.DescriptionAttribute)
            Return If(atributo Is Nothing, value.ToString(), atributo.Description)
        End Function

    End Module

End Namespace
