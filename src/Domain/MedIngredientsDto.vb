Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>One item of a consumption and return: the kit itself (Returnable False) or a returnable component,
    ''' with the stock row it comes from (outlet aside: item, batch, doc no, doc type, serial no).</summary>
    Public Class MedIngredientsDto
        Public Property IngredientMedCode As String
        Public Property BatchNo As String
        Public Property DocDate As Date
        Public Property DocNo As String
        Public Property DocType As String
        Public Property ItscSlno As Integer
        Public Property ExpiryDate As Date
        Public Property Mrp As Decimal
        Public Property MrpType As String
        Public Property OriginalMrp As Decimal
        Public Property Pack As Integer
        Public Property PurchaseType As String
        Public Property Qoh As Decimal
        Public Property Quantity As Decimal
        Public Property Rate As Decimal
        Public Property Stockable As String
        Public Property Strip As Integer
        Public Property SupplierCode As String
        Public Property TaxCode As String
        Public Property Txnsalper As Decimal
        Public Property UserCode As String
        Public Property MultiHospitalCode As String
        Public Property Returnable As Boolean
        Public Property Amount As Decimal
        Public Property Remarks As String
    End Class
End Namespace
