Namespace Cylaza.Mediware.CAS.Core
    Public Class OPVisitCloseBLL
        ''' <summary>
        ''' When the doctor's visit sVscSlnoUniq has OP bills that are not yet collected: one row
        ''' whose column 'opbills' (quotes included) lists their bill numbers. No row when none.
        ''' </summary>
        Public Function GetOPBills(sVscSlnoUniq As String, sDoCode As String, sBillNo As String) As DataTable
            Return GetTable("SELECT group_concat(b.Op_No, ', ') AS ""'opbills'"" FROM OpBill b JOIN OpVisit v ON v.Vsc_Slno = b.Vsc_Slno" &
                            " WHERE v.Vsc_Slnouniq = ? AND v.Do_Code = ? AND b.Opc_Collected = 'N' AND b.Opc_Cancel = 'N' HAVING COUNT(*) > 0",
                            sVscSlnoUniq, sDoCode)
        End Function
    End Class
End Namespace
