''' <summary>
''' Calls the feedback page methods and reads PatientFeedBack back through Rows. Rows joins each
''' named patient's number, type, IP number and the asked-for columns with |, in patient order.
''' </summary>
Public Class FeedBackTests
    Private Shared Function Rows(columns As String, patients As String) As String
        Return Site.Query("SELECT PatientNo, FeedBackType, IPNo, " & columns & " FROM PatientFeedBack WHERE PatientNo IN (" & patients & ") ORDER BY PatientNo")
    End Function

    <Fact>
    Public Sub InpatientFeedBackStoresARowAPatientWithItsIpNoAndAdmission()
        ' Patients, IP numbers and admission dates are parallel lists split at '*', giving one row
        ' per patient.
        Dim answer = Site.SignedIn("U1", "H1").PageMethod("GenerateFeedBack",
            "{""sPtNo"":""FI1*FI2"",""sIpNo"":""IP1*IP2"",""sFormSlNo"":""3"",""sEmpNo"":""E7"",""sType"":""I"",""sAdmtDate"":""01/12/2026*02/12/2026""}")
        Assert.Equal("success", answer)
        ' 01/12/2026 is read day first and stored as 2026-12-01; a new row carries CancelledStatus
        ' 0.
        Assert.Equal("FI1|I|IP1|2026-12-01|3|E7|0;FI2|I|IP2|2026-12-02|3|E7|0", Rows("substr(AdmissionDate, 1, 10), FeedBackFormSlNo, AssignedEmployee, CancelledStatus", "'FI1', 'FI2'"))
    End Sub

    <Fact>
    Public Sub OtherTypesAreStoredAsOutpatientWithoutIpNo()
        Site.SignedIn("U1", "H1").PageMethod("GenerateFeedBack",
            "{""sPtNo"":""FO1*FO2"",""sIpNo"":""IP1*IP2"",""sFormSlNo"":""4"",""sEmpNo"":""E8"",""sType"":""O"",""sAdmtDate"":""01/12/2026*02/12/2026""}")
        ' For type O the IP number reads back empty even though IP1 and IP2 were sent.
        Assert.Equal("FO1|O||4|E8;FO2|O||4|E8", Rows("FeedBackFormSlNo, AssignedEmployee", "'FO1', 'FO2'"))
    End Sub

    <Fact>
    Public Sub CancelFeedBackCancelsThatRowAlone()
        Site.Db("INSERT INTO PatientFeedBack (FeedBackSlNo, FeedBackType, PatientNo) VALUES (901, 'O', 'FC1'), (902, 'O', 'FC2')")
        Assert.Equal("True", Site.SignedIn("U1", "H1").PageMethod("CancelFeedBack", "{""spfbSlNo"":""901"",""sUserCode"":""U5""}"))
        ' Row 902 keeps status 0 and no users, so only the named serial was touched.
        Assert.Equal("901|1|0|U5|U5;902|0|0||", Site.Query("SELECT FeedBackSlNo, CancelledStatus, ClosedStatus, CancelledUser, UserCode FROM PatientFeedBack WHERE FeedBackSlNo IN (901, 902) ORDER BY 1"))
    End Sub
End Class
