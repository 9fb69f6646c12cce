Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Carries one order into SavePurchaseOrderCancel. POCSLNO and PONO must both match an open
    ''' row. Whichever of CANCEL or CLOSE is Nothing is saved as NULL.
    ''' </summary>
    Public Class PurchaseOrderMasterDTO
        Public Property POCSLNO As Integer
        Public Property PONO As String
        Public Property PODDATE As Date
        Public Property CANCEL As String
        Public Property CLOSE As String
        Public Property Reason As String
        Public Property US_CODE As String
    End Class
End Namespace
