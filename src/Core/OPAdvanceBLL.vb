Namespace Cylaza.Mediware.CAS.Core
    Public Class OPAdvanceBLL
        ''' <summary>
        ''' The discount authorities granted to the user: DA_CODE, DAC_DESC.
        ''' </summary>
        Public Function GetDiscountAuthority(sUserCode As String) As DataTable
            Return GetTable("SELECT a.DA_CODE, a.DAC_DESC FROM DiscountAuthority a JOIN DiscountAuthorityUser u ON u.DA_CODE = a.DA_CODE WHERE u.US_CODE = ? ORDER BY a.DAC_DESC", sUserCode)
        End Function
    End Class
End Namespace
