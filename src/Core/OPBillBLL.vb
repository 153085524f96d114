Namespace Cylaza.Mediware.CAS.Core
    Public Class OPBillBLL
        ''' <summary>
        ''' The customers whose name begins with sFilter ("" gives all): Cu_Code, Cuc_Name.
        ''' </summary>
        Public Function GetCustomer(sFilter As String) As DataTable
            Return GetTable("SELECT Cu_Code, Cuc_Name FROM Customer WHERE substr(Cuc_Name, 1, length(?)) = ? ORDER BY Cuc_Name", sFilter, sFilter)
        End Function

        ''' <summary>
        ''' The bill serials: Bl_Code, Blc_Desc.
        ''' </summary>
        Public Function GetBillsl() As DataTable
            Return GetTable("SELECT Bl_Code, Blc_Desc FROM BillSerial ORDER BY Bl_Code")
        End Function

        ''' <summary>
        ''' The hospital's visits from dteFromDate to dteToDate (whole days) that are neither
        ''' consulted nor cancelled, counted per doctor: opdefin (the doctor), opcount.
        ''' </summary>
        Public Function getDashboard(sHoCode As String, dteFromDate As DateTime, dteToDate As DateTime) As DataTable
            Return CountVisitsPerDoctor(sHoCode, dteFromDate, dteToDate, "AND v.Vsc_Consulted = 'N'")
        End Function

        ''' <summary>
        ''' The hospital's visits in the range that are not cancelled, counted per doctor.
        ''' </summary>
        Public Function GetPatientList(sHoCode As String, dteFromDate As DateTime, dteToDate As DateTime) As DataTable
            Return CountVisitsPerDoctor(sHoCode, dteFromDate, dteToDate, "")
        End Function

        Private Function CountVisitsPerDoctor(sHoCode As String, dteFromDate As DateTime, dteToDate As DateTime, sCondition As String) As DataTable
            Return GetTable("SELECT d.Doc_Name AS opdefin, COUNT(*) AS opcount FROM OpVisit v JOIN Doctor d ON d.Do_Code = v.Do_Code" &
                            " WHERE v.Ho_Code = ? AND date(v.Vsd_Date) BETWEEN ? AND ? AND v.Vsc_Cancel = 'N' " & sCondition &
                            " GROUP BY d.Do_Code, d.Doc_Name ORDER BY d.Doc_Name",
                            sHoCode, dteFromDate.ToString("yyyy-MM-dd"), dteToDate.ToString("yyyy-MM-dd"))
        End Function

        ''' <summary>
        ''' The visit's OP bills that are not cancelled: Opc_Slno, Op_No, Opd_Date, Billtype.
        ''' </summary>
        Public Function GetConsolidateBillAgVisit(sVscSlno As String) As DataTable
            Return GetTable("SELECT Opc_Slno, Op_No, Opd_Date, Billtype FROM OpBill WHERE Vsc_Slno = ? AND Opc_Cancel = 'N' ORDER BY Opd_Date", sVscSlno)
        End Function
    End Class
End Namespace
