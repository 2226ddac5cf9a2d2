' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' control array. Its elements are the controls named <array>_NNN, given in any order and with
' gaps; NNN is the element's Index. An event of an element (Click, DblClick, Change) goes to the
' form's method <array>_<event>(ByRef Index As Short), found by name whatever its case; events the
' form has no method for are ignored.
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6ControlArray(Of T)

        Private ReadOnly mItens As New Dictionary(Of Integer, T)

        Public Sub New(ParamArray items() As T)
            For Each item As T In items
                Dim nome As String = NomeDe(item)
                Dim m As Match = Regex.Match(If(nome, ""), "^(.+)_(\d+)$")
                If Not m.Success Then Throw New ArgumentException("Control array element '" & nome & "' is not named <array>_<index>.")
                Dim indice As Integer = Integer.Parse(m.Groups(2).Value)
                mItens(indice) = item
                Dim prefixo As String = m.Groups(1).Value
                RegistraOuvinte(item, Sub(evento As String) Despacha(item, prefixo, indice, evento))
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As T
            Get
                Dim elemento As T = Nothing
                If Not mItens.TryGetValue(Index, elemento) Then
                    Throw New IndexOutOfRangeException("Control array element '" & Index & "' doesn't exist.")
                End If
                Return elemento
            End Get
        End Property

        Private Shared Function NomeDe(ByVal item As Object) As String
            If TypeOf item Is Control Then Return DirectCast(item, Control).Name
            If TypeOf item Is ToolStripItem Then Return DirectCast(item, ToolStripItem).Name
            Return Nothing
        End Function

        ' The form that holds the element: a control's own form, or for a menu item the form of the
        ' menu bar it hangs from.
        Private Shared Function FormDe(ByVal item As Object) As Form
            If TypeOf item Is Control Then Return DirectCast(item, Control).FindForm()
            Dim menu As ToolStripItem = TryCast(item, ToolStripItem)
            If menu Is Nothing Then Return Nothing
            While menu.OwnerItem IsNot Nothing
                menu = menu.OwnerItem
            End While
            If menu.Owner Is Nothing Then Return Nothing
            Return menu.Owner.FindForm()
        End Function

        Private Shared Sub Despacha(ByVal item As Object, ByVal prefixo As String, ByVal indice As Integer, ByVal evento As String)
            Dim f As Form = FormDe(item)
            If f Is Nothing Then Exit Sub
            Dim metodo As MethodInfo = Manipulador(f.GetType(), prefixo & "_" & evento)
            If metodo Is Nothing Then Exit Sub
            Dim argumentos As Object() = {CShort(indice)}
            Try
                metodo.Invoke(f, argumentos)
            Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
        End Sub

        ' The form's method of that name (any case) taking the Index alone.
        Private Shared Function Manipulador(ByVal tipo As Type, ByVal nome As String) As MethodInfo
            Dim chave As String = tipo.FullName & "." & nome.ToLowerInvariant()
            SyncLock mManipuladores
                Dim achado As MethodInfo = Nothing
                If mManipuladores.TryGetValue(chave, achado) Then Return achado
                Dim t As Type = tipo
                While t IsNot Nothing AndAlso achado Is Nothing
                    For Each mi As MethodInfo In t.GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                        If String.Equals(mi.Name, nome, StringComparison.OrdinalIgnoreCase) AndAlso mi.GetParameters().Length = 1 Then
                            achado = mi
                            Exit For
                        End If
                    Next
                    t = t.BaseType
                End While
                mManipuladores(chave) = achado
                Return achado
            End SyncLock
        End Function

        Private Shared ReadOnly mManipuladores As New Dictionary(Of String, MethodInfo)

    End Class

End Namespace
