''' <summary>
''' Tests three page methods against rows that the shared constructor seeds once for the whole
''' class: releasing a consult room, listing a visit's bills for consolidation, and the bill search
''' right. Each test signs in through Site.SignedIn, calls PageMethod with a JSON body, and checks
''' the reply or reads tables back with Site.Query. Only the Releaseroom test writes to ConsultRoom,
''' and no other test reads that table.
''' </summary>
Public Class VisitBillTests
    ''' <summary>
    ''' Visit 201 holds room BR1 and has bills 211 and 212 plus bill 213, which is cancelled. Visit
    ''' 202 holds BR2 and has the live bill 214. The only bill of visit 203 is cancelled. In H1, MU1
    ''' has both rights, while MU2 has the consolidate right only in H2.
    ''' </summary>
    Shared Sub New()
        Site.Db("INSERT INTO OpVisit (Vsc_Slno, Vsc_Slnouniq, Vs_No, Pt_No, Do_Code, Ho_Code, Vsd_Date) VALUES
                 (201, 'B201', 'V201', 'P1', 'DR1', 'H1', '2026-12-01 09:00:00'),
                 (202, 'B202', 'V202', 'P2', 'DR1', 'H1', '2026-12-01 09:00:00'),
                 (203, 'B203', 'V203', 'P3', 'DR1', 'H1', '2026-12-01 09:00:00');
                 INSERT INTO ConsultRoom VALUES ('BR1', 201), ('BR2', 202);
                 INSERT INTO OpBill (Opc_Slno, Op_No, Opd_Date, Billtype, Vsc_Slno, Opc_Cancel) VALUES
                 (211, 'OP211', '2026-12-01 09:15:00', 'Cash', 201, 'N'),
                 (212, 'OP212', '2026-12-01 14:30:05', 'Credit', 201, 'N'),
                 (213, 'OP213', '2026-12-01 15:00:00', 'Cash', 201, 'Y'),
                 (214, 'OP214', '2026-12-01 10:00:00', 'Cash', 202, 'N'),
                 (215, 'OP215', '2026-12-01 10:00:00', 'Cash', 203, 'Y');
                 INSERT INTO UserMenuRight VALUES ('H1', 'MU1', 'OP', 'S', 'OP_BILL'), ('H1', 'MU1', 'OP', 'S', 'ALLOW_CONSOLIDATE_BILL_VIEW'),
                 ('H1', 'MU2', 'OP', 'S', 'OP_BILL'), ('H2', 'MU2', 'OP', 'S', 'ALLOW_CONSOLIDATE_BILL_VIEW');")
    End Sub

    <Fact>
    Public Sub ReleaseroomFreesTheRoomThatTheVisitHolds()
        Dim signedIn As Site = Site.SignedIn("U1", "H1")
        Assert.Equal("Success", signedIn.PageMethod("Releaseroom", "{""rcode"":""BR1"",""vscode"":""201""}"))
        ' An empty Vsc_Slno after "BR1|" shows the room was freed, while BR2 still belongs to 202.
        Assert.Equal("BR1|;BR2|202", Site.Query("SELECT Rm_Code, Vsc_Slno FROM ConsultRoom WHERE Rm_Code IN ('BR1', 'BR2') ORDER BY 1"))
        ' Again, or for a visit that does not hold the room: False, and nothing changes.
        Assert.Equal("False", signedIn.PageMethod("Releaseroom", "{""rcode"":""BR1"",""vscode"":""201""}"))
        Assert.Equal("False", signedIn.PageMethod("Releaseroom", "{""rcode"":""BR2"",""vscode"":""201""}"))
        Assert.Equal("BR1|;BR2|202", Site.Query("SELECT Rm_Code, Vsc_Slno FROM ConsultRoom WHERE Rm_Code IN ('BR1', 'BR2') ORDER BY 1"))
    End Sub

    <Fact>
    Public Sub CheckCondolidateListsTheVisitsBillsThatAreNotCancelled()
        Dim signedIn As Site = Site.SignedIn("U1", "H1")
        Dim two As Dictionary(Of String, Object) = signedIn.PageMethod("CheckCondolidate", "{""paramData"":{""vscslno"":""201""}}")
        ' Bill 213 is cancelled, so only 211 and 212 are counted and rendered as rows.
        Assert.Equal("2", two("count"))
        Assert.Equal(2, RegularExpressions.Regex.Matches(two("content"), "<tr><td").Count)
        Assert.Contains("<td class='TAL W10'>OP211<input type='hidden' runat-'server' id='hidvscslno' value='201' /><input type='hidden' runat-'server' id='hidopcslno' value='211' />", two("content"))
        ' The stored time 14:30:05 renders in 12-hour form as 02:30:05 PM, with the day first.
        Assert.Contains("<td class='TAL W10'>01/12/2026 02:30:05 PM</td>" & vbLf & "<td class='TAL W10'>Credit</td>", two("content"))

        Dim one As Dictionary(Of String, Object) = signedIn.PageMethod("CheckCondolidate", "{""paramData"":{""vscslno"":""202""}}")
        ' With one live bill, the reply carries its serial and number in this key order instead of
        ' HTML content.
        Assert.Equal({"success=True", "opcslno=214", "opno=OP214", "count=1"}, one.Select(Function(p) p.Key & "=" & p.Value.ToString()))
        ' Visit 203 has no uncancelled bill, so the reply is an empty dictionary.
        Assert.Empty(signedIn.PageMethod("CheckCondolidate", "{""paramData"":{""vscslno"":""203""}}"))
    End Sub

    <Fact>
    Public Sub BillSearchRightFollowsTheSignedInUsersGrantInThatHospital()
        ' The right is the signed-in user's; the names the request carries are not taken.
        Dim right = Function(name As String, ho As String, user As String) CType(Site.SignedIn(user, ho, name).PageMethod("GetUserRight_BillSearch",
            "{""paramData"":{""usname"":""DSOFT"",""hoCode"":""H2"",""usCode"":""MU1""}}"), Dictionary(Of String, Object))("allow_bill_view")
        Assert.Equal("Y", right("dsoft", "H1", "X"))
        ' A name with padding and mixed case still gets Y.
        Assert.Equal("Y", right(" Supervisor ", "H1", "X"))
        Assert.Equal("Y", right("Mira", "H1", "MU1"))
        ' MU2 holds the consolidate right only in H2, so in H1 it gets N, even though the request
        ' names H2 and MU1.
        Assert.Equal("N", right("Ravi", "H1", "MU2"))
    End Sub
End Class
