Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' A visit's receipt, and the visit it belongs to, as CancelVisit reads and cancels them.
    ''' </summary>
    Public Class ReceiptDTO
        Public Property Rpc_Code As String
        Public Property Rpc_SlNo As String
        Public Property Vsc_SlNo As String
        Public Property Do_Code As String
        Public Property Pt_No As String
        Public Property Rpd_Date As DateTime
        Public Property Rpc_CanRemark As String
        Public Property Rpc_userRemark As String
        Public Property Rpc_Ent As String
    End Class
End Namespace
