Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' One item's re-order levels at a store counter, as entered on the updation page.
    ''' </summary>
    Public Class ReOrderUpdationStoreDTO
        Public Property ItemCode As Integer
        Public Property MinQty As Integer
        Public Property MaxQty As Integer
        Public Property MinReQty As Integer
        Public Property MedReQty As Integer
        Public Property MaxReQty As Integer
    End Class

End Namespace
