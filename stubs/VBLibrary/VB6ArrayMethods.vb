' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6ArrayMethods: VB6 array statements. Arrays are 0-based underneath, so ReDim x(l To u)
' makes u + 1 elements and indexes l to u work; ReDim x(0 To -1) makes an empty array (UBound
' -1). Typed arrays keep their element type; an Object variable gets an array of the element
' type it held before, or of Object. As with VB6 arrays of a Type, new slots of a class with a public
' parameterless constructor hold a new object, so arr(i).field = x works right after a ReDim, and new slots
' of a structure with InitializeUDT (fixed-size array fields) have it run.
Namespace VBLibrary

    Public Module VB6ArrayMethods

        ''' <summary>Upper bound of a dimension (1-based); error 9 for an array that was never made.</summary>
        Public Function UBound6(ByVal Arr As Array, Optional ByVal Dimension As Integer = 1) As Integer
            Return UBound(Arr, Dimension)
        End Function

        Public Sub Redim6(Of T)(ByRef Arr As T(), ParamArray Bounds() As Integer)
            Arr = New T(UpperBound(Bounds)) {}
            FillNew(Arr, 0)
        End Sub

        Public Sub Redim6(ByRef Arr As Object, ParamArray Bounds() As Integer)
            Arr = NewArray(ElementType(Arr), Bounds)
            FillNew(Arr, 0)
        End Sub

        Public Sub RedimPreserve6(Of T)(ByRef Arr As T(), ParamArray Bounds() As Integer)
            Dim n As Integer = If(Arr Is Nothing, 0, Arr.Length)
            Array.Resize(Arr, UpperBound(Bounds) + 1)
            FillNew(Arr, n)
        End Sub

        Public Sub RedimPreserve6(ByRef Arr As Object, ParamArray Bounds() As Integer)
            Dim old As Array = TryCast(Arr, Array)
            Dim fresh As Array = NewArray(ElementType(Arr), Bounds)
            If old IsNot Nothing AndAlso old.Rank = 1 AndAlso fresh.Rank = 1 Then Array.Copy(old, fresh, Math.Min(old.Length, fresh.Length))
            Arr = fresh
            FillNew(fresh, If(old Is Nothing, 0, old.Length))
        End Sub

        ''' <summary>VB6 Erase of a fixed array: every element back to its empty value.</summary>
        Public Sub ClearArray6(ByVal Arr As Array)
            If Arr IsNot Nothing Then Array.Clear(Arr, 0, Arr.Length)
        End Sub

        ''' <summary>VB6 Erase of a dynamic array: the array is released.</summary>
        Public Sub Erase6(Of T)(ByRef Arr As T())
            Arr = Nothing
        End Sub

        ''' <summary>The upper bound from (lower, upper) pairs, or a lone upper bound.</summary>
        Private Function UpperBound(ByVal Bounds() As Integer) As Integer
            If Bounds Is Nothing OrElse Bounds.Length = 0 Then Err.Raise(5, "ReDim", "Invalid procedure call or argument")
            Return Math.Max(-1, If(Bounds.Length = 1, Bounds(0), Bounds(1)))
        End Function

        ''' <summary>New objects in the one-dimensional slots from First on, for class elements; InitializeUDT for structures.</summary>
        Private Sub FillNew(ByVal Arr As Array, ByVal First As Integer)
            If Arr Is Nothing OrElse Arr.Rank <> 1 Then Exit Sub
            Dim t As Type = Arr.GetType().GetElementType()
            Dim init As Reflection.MethodInfo = If(t.IsValueType, t.GetMethod("InitializeUDT", Type.EmptyTypes), Nothing)
            If init IsNot Nothing Then
                For i As Integer = First To Arr.Length - 1
                    Dim item As ValueType = CType(Arr.GetValue(i), ValueType) ' typed so: an Object would reach Invoke as a copy of the box
                    init.Invoke(item, Nothing)
                    Arr.SetValue(item, i)
                Next
                Exit Sub
            End If
            If Not t.IsClass OrElse t Is GetType(String) OrElse t Is GetType(Object) OrElse t.IsArray OrElse t.IsAbstract OrElse GetType(System.ComponentModel.Component).IsAssignableFrom(t) Then Exit Sub
            If t.GetConstructor(Type.EmptyTypes) Is Nothing Then Exit Sub
            For i As Integer = First To Arr.Length - 1
                If Arr.GetValue(i) Is Nothing Then Arr.SetValue(Activator.CreateInstance(t), i)
            Next
        End Sub

        Private Function ElementType(ByVal Arr As Object) As Type
            Dim old As Array = TryCast(Arr, Array)
            Return If(old Is Nothing, GetType(Object), old.GetType().GetElementType())
        End Function

        Private Function NewArray(ByVal Element As Type, ByVal Bounds() As Integer) As Array
            If Bounds Is Nothing OrElse Bounds.Length < 2 Then Return Array.CreateInstance(Element, UpperBound(Bounds) + 1)
            Dim lengths(Bounds.Length \ 2 - 1) As Integer
            For i As Integer = 0 To lengths.Length - 1
                lengths(i) = Math.Max(0, Bounds(2 * i + 1) + 1)
            Next
            Return Array.CreateInstance(Element, lengths)
        End Function

    End Module

End Namespace
