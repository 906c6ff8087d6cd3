Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>Search conditions: a field, an operator ("=" or "LIKE"), a value and the conjunction before it.</summary>
    Public Class Criteria
        ''' <summary>
        ''' One search condition. PatientBLL's Where requires Field to match one of its column
        ''' names, reads Operator without regard to case, never reads Conjunction, and joins every
        ''' item with AND.
        ''' </summary>
        Public Class Item
            Public Field As String
            Public [Operator] As String
            Public Value As Object
            Public Conjunction As String
        End Class

        ''' <summary>
        ''' ReadOnly fixes only the reference, so callers can still add and remove items directly.
        ''' </summary>
        Public ReadOnly Items As New List(Of Item)

        Public Sub Add(ByVal field As String, ByVal [operator] As String, ByVal value As Object, ByVal conjunction As String)
            Items.Add(New Item With {.Field = field, .Operator = [operator], .Value = value, .Conjunction = conjunction})
        End Sub

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public Function Count() As Integer
            Return Items.Count
        End Function
    End Class
End Namespace
