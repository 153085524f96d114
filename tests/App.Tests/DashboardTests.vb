''' <summary>
''' Checks the pending and patient-count charts through their page methods against visits seeded
''' once by the shared constructor. The rows sit at the edges the queries must respect: another
''' hospital, a cancelled or consulted visit, 23:30 on the day, midnight of the next, and one visit
''' dated today.
''' </summary>
Public Class DashboardTests
    Shared Sub New()
        Dim today As String = Date.Today.ToString("yyyy-MM-dd")
        Site.Db("INSERT INTO Doctor VALUES ('DD1', 'Dr Anand'), ('DD2', 'Dr Bose');
                 INSERT INTO OpVisit (Vsc_Slno, Vsc_Slnouniq, Vs_No, Pt_No, Do_Code, Ho_Code, Vsd_Date, Vsc_Consulted, Vsc_Cancel) VALUES
                 (101, 'D101', 'V101', 'P1', 'DD1', 'DH1', '2026-11-10 09:00:00', 'N', 'N'),
                 (102, 'D102', 'V102', 'P2', 'DD1', 'DH1', '2026-11-10 23:30:00', 'N', 'N'),
                 (103, 'D103', 'V103', 'P3', 'DD1', 'DH1', '2026-11-10 10:00:00', 'Y', 'N'),
                 (104, 'D104', 'V104', 'P4', 'DD2', 'DH1', '2026-11-10 11:00:00', 'N', 'N'),
                 (105, 'D105', 'V105', 'P5', 'DD2', 'DH1', '2026-11-10 12:00:00', 'N', 'Y'),
                 (106, 'D106', 'V106', 'P6', 'DD1', 'DH9', '2026-11-10 12:00:00', 'N', 'N'),
                 (107, 'D107', 'V107', 'P7', 'DD1', 'DH1', '2026-11-11 00:00:00', 'N', 'N'),
                 (108, 'D108', 'V108', 'P8', 'DD2', 'DH2', '" & today & " 08:00:00', 'N', 'N');")
    End Sub

    ''' <summary>
    ''' Builds the expected markup, e.g. "Dr Anand=2" becomes a set named Dr Anand with value 2; the
    ''' doubled spaces must match the output exactly.
    ''' </summary>
    Private Shared Function Graph(ParamArray sets() As String) As String
        Return "<graph  pieSliceDepth='30'>" & String.Concat(sets.Select(Function(s) $"<set name='{s.Split("="c)(0)}'  value='{s.Split("="c)(1)}' toolText='{s.Split("="c)(0)}' showName='0' />")) & "</graph>"
    End Function

    <Fact>
    Public Sub PendingChartCountsTheDaysPendingVisitsPerDoctor()
        ' For 10/11/2026, read as 10 November, Dr Anand counts 101 and 102, not consulted 103,
        ' DH9's 106 or midnight's 107; Dr Bose counts 104 but not cancelled 105.
        Assert.Equal(Graph("Dr Anand=2", "Dr Bose=1"), Site.SignedIn("U1", "DH1").PageMethod("TodayPendingChart", "{""paramData"":{""opdate"":""10/11/2026""}}"))
    End Sub

    <Fact>
    Public Sub PatientCountChartCountsTheDaysVisitsThatAreNotCancelled()
        ' Consulted 103 now counts too, giving Dr Anand 3.
        Assert.Equal(Graph("Dr Anand=3", "Dr Bose=1"), Site.SignedIn("U1", "DH1").PageMethod("TodayPatientcount", "{""paramData"":{""opdate"":""10/11/2026""}}"))
    End Sub

    <Fact>
    Public Sub ADayWithoutVisitsGivesNoGraph()
        ' No visits give an empty string, not an empty graph element.
        Assert.Equal("", Site.SignedIn("U1", "DH1").PageMethod("TodayPendingChart", "{""paramData"":{""opdate"":""09/11/2026""}}"))
    End Sub

    <Fact>
    Public Sub AnEmptyOrUnreadableDateReadsToday()
        Dim signedIn As Site = Site.SignedIn("U1", "DH2")
        Assert.Equal(Graph("Dr Bose=1"), signedIn.PageMethod("TodayPatientcount", "{""paramData"":{""opdate"":""""}}"))
        ' "2026-11-10" is not dd/MM/yyyy, so like the empty date it falls back to today, where
        ' only DH2's visit 108 lies.
        Assert.Equal(Graph("Dr Bose=1"), signedIn.PageMethod("TodayPendingChart", "{""paramData"":{""opdate"":""2026-11-10""}}"))
    End Sub
End Class
