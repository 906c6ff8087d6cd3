Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>A consumption and return document: the kit consumed for a patient and its returnable items.</summary>
    Public Class MedProductionDto
        Public Property IngredientsList As List(Of MedIngredientsDto)
        Public Property PatientNo As String
        Public Property ProductRate As Decimal
        Public Property MultiHospitalCode As String
        Public Property UserCode As String
        Public Property OutletCode As String
        Public Property FinYear As String
    End Class
End Namespace
