Namespace Cylaza.Mediware.CAS.Core
    Public Class RegistrationBLL
        ''' <summary>
        ''' The booking's Do_Code, Vsc_Slno, Vsc_Slnouniq and Rpc_Slno.
        ''' </summary>
        Public Function GetAppointmentDetails(iBkSlno As Integer) As DataTable
            Return GetTable("SELECT b.Do_Code, b.Vsc_Slno, v.Vsc_Slnouniq, b.Rpc_Slno FROM OpBooking b LEFT JOIN OpVisit v ON v.Vsc_Slno = b.Vsc_Slno WHERE b.Bk_Slno = ?", iBkSlno)
        End Function

        ''' <summary>
        ''' The visit's receipts that are not cancelled: Pt_No, Rpd_Date, Do_Code, Vs_No,
        ''' totnetamount, Rpc_Code.
        ''' </summary>
        Public Function OPReceiptMastDetail(sRpcSlno As String, sVscSlno As String) As DataTable
            Return GetTable("SELECT v.Pt_No, r.Rpd_Date, v.Do_Code, v.Vs_No, r.Rpn_NetAmt AS totnetamount, r.Rpc_Code FROM OpReceipt r JOIN OpVisit v ON v.Vsc_Slno = r.Vsc_Slno" &
                            " WHERE r.Vsc_Slno = ? AND r.Rpc_Cancel = 'N' ORDER BY r.Rpc_Code", sVscSlno)
        End Function

        ''' <summary>
        ''' "success" when the visit stands and is not cancelled; else why not.
        ''' </summary>
        Public Function CheckForVisit(sVscSlno As String, sRpcSlno As String, sMode As String) As String
            Dim dt As DataTable = GetTable("SELECT Vsc_Cancel FROM OpVisit WHERE Vsc_Slno = ?", sVscSlno)
            If dt.Rows.Count = 0 Then
                Return "Visit not found."
            ElseIf dt.Rows(0)("Vsc_Cancel").ToString() = "Y" Then
                Return "Visit already cancelled."
            End If
            Return "success"
        End Function

        ''' <summary>
        ''' How many day closes the user has made for the date (0: none).
        ''' </summary>
        Public Function GetOPDayCloseStatus(sRpcSlno As String, sUsCode As String, dteDate As DateTime) As Integer
            Return GetTable("SELECT COUNT(*) FROM OpDayClose WHERE US_CODE = ? AND date(Dc_Date) = ?", sUsCode, dteDate.ToString("yyyy-MM-dd")).Rows(0)(0)
        End Function

        ''' <summary>
        ''' "N" when the visit has no cross consultation, else "Y".
        ''' </summary>
        Public Function GetCrossConsultation(sVscSlno As String) As String
            Return If(GetTable("SELECT 1 FROM CrossConsultation WHERE Vsc_Slno = ?", sVscSlno).Rows.Count = 0, "N", "Y")
        End Function

        ''' <summary>
        ''' "N" when the visit's doctor was never transferred, else "Y".
        ''' </summary>
        Public Function GetTransDoctorDetails(sVscSlno As String) As String
            Return If(GetTable("SELECT 1 FROM DoctorTransfer WHERE Vsc_Slno = ?", sVscSlno).Rows.Count = 0, "N", "Y")
        End Function

        ''' <summary>
        ''' "0" when OP bills that are not cancelled stand against the visit, else "1".
        ''' </summary>
        Public Function GetVisitDetailsForDeletion(sVscSlno As String, sPtNo As String, sDoCode As String) As String
            Return If(GetTable("SELECT 1 FROM OpBill WHERE Vsc_Slno = ? AND Opc_Cancel = 'N'", sVscSlno).Rows.Count > 0, "0", "1")
        End Function

        ''' <summary>
        ''' In one transaction: cancels the visit and each listed receipt with the reason, the user
        ''' and the entry type of objReceipt, and writes the application log row.
        ''' </summary>
        Public Function DeletePatientDetails(lstReceipt As List(Of ReceiptDTO), objReceipt As ReceiptDTO, objAppLog As ApplogDto) As Boolean
            Using con As SqliteConnection = OpenConnection(), tran As SqliteTransaction = con.BeginTransaction()
                NewCommand(con, "UPDATE OpVisit SET Vsc_Cancel = 'Y', Vsc_CanRemark = ?, Vsc_CanUser = ?, Vsc_Ent = ? WHERE Vsc_Slno = ?",
                           {objReceipt.Rpc_CanRemark, objReceipt.Rpc_userRemark, objReceipt.Rpc_Ent, objReceipt.Vsc_SlNo}).ExecuteNonQuery()
                For Each objRm As ReceiptDTO In lstReceipt
                    NewCommand(con, "UPDATE OpReceipt SET Rpc_Cancel = 'Y', Rpc_CanRemark = ?, Rpc_CanUser = ?, Rpc_Ent = ? WHERE Rpc_Code = ?",
                               {objReceipt.Rpc_CanRemark, objReceipt.Rpc_userRemark, objReceipt.Rpc_Ent, objRm.Rpc_Code}).ExecuteNonQuery()
                Next
                NewCommand(con, "INSERT INTO AppLog (APC_DOCNO, APD_DOCDATE, APC_BEFORE, APC_ACTION, APC_AFTER, PT_NO, US_CODE, APC_REASON, CREATED_US_CODE, APC_MHCODE, APC_MACHINE, APC_OSUSER, APC_MODULEFROM) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                           {objAppLog.APC_DOCNO, objAppLog.APD_DOCDATE, objAppLog.APC_BEFORE, objAppLog.APC_ACTION, objAppLog.APC_AFTER, objAppLog.PT_NO, objAppLog.US_CODE,
                            objAppLog.APC_REASON, objAppLog.CREATED_US_CODE, objAppLog.APC_MHCODE, objAppLog.APC_MACHINE, objAppLog.APC_OSUSER, objAppLog.APC_MODULEFROM}).ExecuteNonQuery()
                tran.Commit()
            End Using
            Return True
        End Function
    End Class
End Namespace
