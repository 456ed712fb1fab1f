' Stands in for MilaLia.Core.Extensions.Objects, the core library's deep copy of an object.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization

Namespace Global.MilaLia.Core.Extensions

    Public Module Objects

        ''' <summary>
        ''' A copy of the object and of every object it refers to (fields of all classes, lists and
        ''' arrays included). Text and value types are shared as they are; an object reached twice is
        ''' copied once.
        ''' </summary>
        <Extension>
        Public Function DeepClone(Of T)(source As T) As T
            ' The map from each original object to its copy compares by identity
            ' (ReferenceComparer). So an object reached twice, or through a cycle, resolves to its
            ' one copy instead of recursing again.
            Return DirectCast(Copia(source, New Dictionary(Of Object, Object)(ReferenceComparer.Instance)), T)
        End Function

        Private Function Copia(original As Object, copiados As Dictionary(Of Object, Object)) As Object
            If original Is Nothing Then Return Nothing
            Dim tipo As Type = original.GetType()
            ' These kinds are returned as they are, not copied. That covers primitives, enums,
            ' strings, Decimal, Date, Type objects and any delegate.
            If tipo.IsPrimitive OrElse tipo.IsEnum OrElse tipo Is GetType(String) OrElse tipo Is GetType(Decimal) OrElse
               tipo Is GetType(Date) OrElse TypeOf original Is Type OrElse GetType([Delegate]).IsAssignableFrom(tipo) Then Return original
            Dim existente As Object = Nothing
            If copiados.TryGetValue(original, existente) Then Return existente

            If tipo.IsArray Then
                Dim arr As Array = DirectCast(original, Array)
                ' Clone gives a shallow copy with the same rank and bounds. Registering it before
                ' its elements lets an element that refers back to the array get the new array.
                ' Primitive elements are already complete after Clone.
                Dim novo As Array = DirectCast(arr.Clone(), Array)
                copiados(original) = novo
                If Not tipo.GetElementType().IsPrimitive Then
                    ' One index per dimension. For a 2x3 array, CopiaElementos visits (0,0),
                    ' (0,1), (0,2), (1,0) and onward.
                    Dim indices(arr.Rank - 1) As Integer
                    CopiaElementos(arr, novo, 0, indices, copiados)
                End If
                Return novo
            End If

            ' No constructor runs here; every field is set by the loop below.
            Dim novoObjeto As Object = FormatterServices.GetUninitializedObject(tipo)
            ' Only reference types are registered, before their fields are copied, so a field
            ' pointing back to this object gets novoObjeto.
            If Not tipo.IsValueType Then copiados(original) = novoObjeto
            Dim t As Type = tipo
            While t IsNot Nothing
                ' DeclaredOnly while walking BaseType reaches each base class's private fields,
                ' which the derived type's GetFields would not return.
                For Each campo As FieldInfo In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    campo.SetValue(novoObjeto, Copia(campo.GetValue(original), copiados))
                Next
                t = t.BaseType
            End While
            Return novoObjeto
        End Function

        Private Sub CopiaElementos(origem As Array, destino As Array, dimensao As Integer, indices() As Integer, copiados As Dictionary(Of Object, Object))
            ' Using the array's own bounds handles arrays whose lower bound is not zero.
            For i As Integer = origem.GetLowerBound(dimensao) To origem.GetUpperBound(dimensao)
                indices(dimensao) = i
                If dimensao = origem.Rank - 1 Then
                    destino.SetValue(Copia(origem.GetValue(indices), copiados), indices)
                Else
                    CopiaElementos(origem, destino, dimensao + 1, indices, copiados)
                End If
            Next
        End Sub

        Private NotInheritable Class ReferenceComparer
            Implements IEqualityComparer(Of Object)

            Public Shared ReadOnly Instance As New ReferenceComparer

            ''' <summary>
            ''' Identity equality and RuntimeHelpers.GetHashCode ignore overridden Equals and
            ''' GetHashCode, so two equal but distinct objects get separate copies.
            ''' </summary>
            Public Overloads Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
                Return x Is y
            End Function

            Public Overloads Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
                Return Runtime.CompilerServices.RuntimeHelpers.GetHashCode(obj)
            End Function
        End Class

    End Module

End Namespace
