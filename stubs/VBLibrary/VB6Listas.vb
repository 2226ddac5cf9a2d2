' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: what the
' VB6 ListBox, ComboBox and check-box ListBox share. Each entry keeps its text and its ItemData.
Imports System.Collections

Namespace VBLibrary

    Friend Class VB6ItemLista
        Friend Texto As String
        Friend Dado As Integer

        Friend Sub New(ByVal texto As String)
            Me.Texto = texto
        End Sub

        Public Overrides Function ToString() As String
            Return Texto
        End Function
    End Class

    Friend Module VB6Listas

        ' AddItem(item[, index]): index -1 or left out appends. Returns where the entry went
        ' (NewIndex); a sorted list decides that itself.
        Friend Function AdicionaItem(ByVal itens As IList, ByVal item As Object, ByVal indice As Integer) As Integer
            Dim novo As New VB6ItemLista(CStr(item))
            If indice < 0 OrElse indice >= itens.Count Then Return itens.Add(novo)
            itens.Insert(indice, novo)
            Return indice
        End Function

        ' List(i): the text of entry i; "" outside the list, as in VB6.
        Friend Function TextoItem(ByVal itens As IList, ByVal indice As Integer) As String
            If indice < 0 OrElse indice >= itens.Count Then Return ""
            Return itens(indice).ToString()
        End Function

        Friend Function DadoItem(ByVal itens As IList, ByVal indice As Integer) As Integer
            Dim item As VB6ItemLista = TryCast(itens(indice), VB6ItemLista)
            If item Is Nothing Then Return 0
            Return item.Dado
        End Function

        Friend Sub GuardaDado(ByVal itens As IList, ByVal indice As Integer, ByVal valor As Integer)
            Dim item As VB6ItemLista = TryCast(itens(indice), VB6ItemLista)
            If item Is Nothing Then
                item = New VB6ItemLista(CStr(itens(indice)))
                itens(indice) = item
            End If
            item.Dado = valor
        End Sub

    End Module

End Namespace
