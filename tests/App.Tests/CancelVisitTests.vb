''' <summary>
''' Drives the CancelVisit page method end to end against the shared test database and checks the
''' visit, receipt and AppLog rows it leaves. Each test seeds its own visits, bookings and receipts
''' under keys no other test uses, then posts through Cancel, which signs in as CU1 of CH1 while the
''' body carries XU9 and XH9. One test follows a successful cancellation. The other walks each
''' refusal in turn and then confirms that none of them changed a row.
''' </summary>
Public Class CancelVisitTests
    Private Shared Function Cancel(booking As Integer) As String
        ' Each call signs in afresh, so every cancellation runs in a new session; the fields sit
        ' under paramData as the page's script sends them.
        Dim answer As Dictionary(Of String, Object) = Site.SignedIn("CU1", "CH1").PageMethod("CancelVisit",
            $"{{""paramData"":{{""bkslno"":""{booking}"",""reason"":""wrong doctor"",""uscode"":""XU9"",""hocode"":""XH9""}}}}")
        ' Joins outcome and message, e.g. "False: Visit already cancelled.", so one string compare
        ' checks both.
        Return answer("success") & ": " & answer("msg")
    End Function

    <Fact>
    Public Sub CancelVisitCancelsTheVisitAndAllItsReceiptsAndLogsIt()
        Site.Db("INSERT INTO OpVisit (Vsc_Slno, Vsc_Slnouniq, Vs_No, Pt_No, Do_Code, Ho_Code, Vsd_Date) VALUES (301, 'C301', 'V301', 'CP1', 'DR1', 'CH1', '2026-12-04 09:00:00');
                 INSERT INTO OpBooking VALUES (31, 301, 'DR1', 'RS31');
                 INSERT INTO OpReceipt (Rpc_Code, Vsc_Slno, Rpd_Date, Rpn_NetAmt) VALUES ('CR1', 301, '2026-12-04 09:05:00', 150), ('CR2', 301, '2026-12-04 09:10:00', 50);")
        ' Signed out: sent to the sign-in page, nothing cancelled.
        Dim signedOut = New Site().Client.PostAsync("/OP/OPHome.aspx/CancelVisit", New StringContent(
            "{""paramData"":{""bkslno"":""31"",""reason"":""wrong doctor"",""uscode"":""CU1"",""hocode"":""CH1""}}", Encoding.UTF8, "application/json")).Result
        ' Without a session cookie the request gets a 302 towards sign-in and the method does not
        ' run.
        Assert.Equal(HttpStatusCode.Found, signedOut.StatusCode)
        Assert.Equal("N", Site.Query("SELECT Vsc_Cancel FROM OpVisit WHERE Vsc_Slno = 301"))
        ' Signed in, the cancellation is the session's user's and hospital's, whatever the request names.
        Assert.Equal("True: Visit cancelled successfully.", Cancel(31))
        Assert.Equal("Y|wrong doctor|CU1|V", Site.Query("SELECT Vsc_Cancel, Vsc_CanRemark, Vsc_CanUser, Vsc_Ent FROM OpVisit WHERE Vsc_Slno = 301"))
        Assert.Equal("CR1|Y|wrong doctor|CU1|V;CR2|Y|wrong doctor|CU1|V", Site.Query("SELECT Rpc_Code, Rpc_Cancel, Rpc_CanRemark, Rpc_CanUser, Rpc_Ent FROM OpReceipt WHERE Vsc_Slno = 301 ORDER BY 1"))
        ' APC_DOCNO holds the visit's Vs_No V301 rather than its serial 301, and APC_MHCODE holds
        ' the session hospital CH1.
        Assert.Equal("V301|C|CP1|CU1|wrong doctor|CH1|WEBMODULE", Site.Query("SELECT APC_DOCNO, APC_ACTION, PT_NO, US_CODE, APC_REASON, APC_MHCODE, APC_MODULEFROM FROM AppLog WHERE APC_DOCNO = 'V301'"))
    End Sub

    <Fact>
    Public Sub EachRefusalLeavesTheVisitAsItWas()
        Site.Db("INSERT INTO OpVisit (Vsc_Slno, Vsc_Slnouniq, Vs_No, Pt_No, Do_Code, Ho_Code, Vsd_Date, Vsc_Cancel) VALUES
                 (302, 'C302', 'V302', 'CP2', 'DR1', 'CH1', '2026-12-04 09:00:00', 'Y'), (303, 'C303', 'V303', 'CP3', 'DR1', 'CH1', '2026-12-03 09:00:00', 'N'),
                 (304, 'C304', 'V304', 'CP4', 'DR1', 'CH1', '2026-12-04 09:00:00', 'N'), (305, 'C305', 'V305', 'CP5', 'DR1', 'CH1', '2026-12-04 09:00:00', 'N'),
                 (306, 'C306', 'V306', 'CP6', 'DR1', 'CH1', '2026-12-04 09:00:00', 'N'), (307, 'C307', 'V307', 'CP7', 'DR1', 'CH1', '2026-12-04 09:00:00', 'N');
                 INSERT INTO OpBooking VALUES (32, 302, 'DR1', ''), (33, 303, 'DR1', ''), (34, 304, 'DR1', ''), (35, 305, 'DR1', ''), (36, 306, 'DR1', ''), (37, 307, 'DR1', '');
                 INSERT INTO OpReceipt (Rpc_Code, Vsc_Slno, Rpd_Date, Rpn_NetAmt) VALUES ('CR3', 303, '2026-12-03 09:05:00', 10),
                 ('CR4', 304, '2026-12-04 09:05:00', 10), ('CR5', 305, '2026-12-04 09:05:00', 10), ('CR6', 306, '2026-12-04 09:05:00', 10), ('CR7', 307, '2026-12-04 09:05:00', 10);
                 INSERT INTO OpDayClose (US_CODE, Dc_Date) VALUES ('CU1', '2026-12-03 20:00:00'), ('CU2', '2026-12-04 20:00:00');
                 INSERT INTO CrossConsultation VALUES (304, 'DR2');
                 INSERT INTO DoctorTransfer VALUES (305, 'DR1', 'DR2');
                 INSERT INTO OpBill (Op_No, Opd_Date, Billtype, Vsc_Slno, Opc_Collected) VALUES
                 ('OP361', '2026-12-04 10:00:00', 'Credit', 306, 'N'), ('OP362', '2026-12-04 10:00:00', 'Credit', 306, 'N'), ('OP371', '2026-12-04 10:00:00', 'Cash', 307, 'Y');")
        Assert.Equal("False: Visit already cancelled.", Cancel(32))
        ' The day close is per user: CU1 closed the 3rd, the date of 303 and its receipt, while
        ' CU2's close on the 4th does not stop CU1 on the 4th.
        Assert.Equal("False: Cancellation not possible Day Close is done", Cancel(33))
        ' Cross consultation (304) and doctor transfer (305) give the same refusal text.
        Assert.Equal("False: Visit cannot cancel.", Cancel(34))
        Assert.Equal("False: Visit cannot cancel.", Cancel(35))
        ' 306's bills are also not cancelled, yet the uncollected-bills message wins, listing the
        ' Op_No values joined by a comma and a space.
        Assert.Equal("False: Cannot cancel the visit,OP361, OP362 not yet collected", Cancel(36))
        ' 307's only bill is collected, so it meets the later check for any bill that is not
        ' cancelled.
        Assert.Equal("False: Cannot cancel visit. Transaction exists against this visit", Cancel(37))
        Assert.Equal("302|Y;303|N;304|N;305|N;306|N;307|N", Site.Query("SELECT Vsc_Slno, Vsc_Cancel FROM OpVisit WHERE Vsc_Slno BETWEEN 302 AND 307 ORDER BY 1"))
        Assert.Equal("N", Site.Query("SELECT DISTINCT Rpc_Cancel FROM OpReceipt WHERE Vsc_Slno BETWEEN 302 AND 307"))
        Assert.Equal("0", Site.Query("SELECT COUNT(*) FROM AppLog WHERE APC_DOCNO BETWEEN 'V302' AND 'V307'"))
    End Sub
End Class
